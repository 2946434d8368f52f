Namespace Client.Setup
Partial Public Class SetupWizard_Path

#Region " Windows Form Designer generated code "

    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblPleaseChoose As System.Windows.Forms.Label
    Friend WithEvents txtInstallationPath As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblToContinue As System.Windows.Forms.Label
    Friend WithEvents lblInstallationInstructions As System.Windows.Forms.Label
    Friend WithEvents btnChangeLocation As System.Windows.Forms.Button

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'This method is required for Windows Form Designer support.
    'Do not change the method contents inside the source code editor. The Forms designer might
    'not be able to load this method if it was changed manually.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.txtInstallationPath = New System.Windows.Forms.TextBox
        Me.lblInstallationInstructions = New System.Windows.Forms.Label
        Me.btnChangeLocation = New System.Windows.Forms.Button
        Me.lblPleaseChoose = New System.Windows.Forms.Label
        Me.lblToContinue = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Description
        '
        Me.Description.Name = "Description"
        '
        'txtInstallationPath
        '
        Me.txtInstallationPath.Location = New System.Drawing.Point(40, 136)
        Me.txtInstallationPath.Name = "txtInstallationPath"
        Me.txtInstallationPath.Size = New System.Drawing.Size(288, 20)
        Me.txtInstallationPath.TabIndex = 10
        Me.txtInstallationPath.Text = ""
        '
        'lblInstallationInstructions
        '
        Me.lblInstallationInstructions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInstallationInstructions.Location = New System.Drawing.Point(40, 112)
        Me.lblInstallationInstructions.Name = "lblInstallationInstructions"
        Me.lblInstallationInstructions.Size = New System.Drawing.Size(392, 16)
        Me.lblInstallationInstructions.TabIndex = 9
        Me.lblInstallationInstructions.Text = "BelsaVio will be installed in the following location:"
        '
        'btnChangeLocation
        '
        Me.btnChangeLocation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnChangeLocation.Location = New System.Drawing.Point(336, 136)
        Me.btnChangeLocation.Name = "btnChangeLocation"
        Me.btnChangeLocation.TabIndex = 8
        Me.btnChangeLocation.Text = "Browse..."
        '
        'lblPleaseChoose
        '
        Me.lblPleaseChoose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPleaseChoose.Location = New System.Drawing.Point(40, 16)
        Me.lblPleaseChoose.Name = "lblPleaseChoose"
        Me.lblPleaseChoose.Size = New System.Drawing.Size(392, 32)
        Me.lblPleaseChoose.TabIndex = 7
        Me.lblPleaseChoose.Text = "Please choose a location to install BelsaVio. Setup will create a folder tit" & _
        "led ""BelsaVio"" in the location you select."
        '
        'lblToContinue
        '
        Me.lblToContinue.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblToContinue.Location = New System.Drawing.Point(40, 64)
        Me.lblToContinue.Name = "lblToContinue"
        Me.lblToContinue.Size = New System.Drawing.Size(384, 16)
        Me.lblToContinue.TabIndex = 11
        Me.lblToContinue.Text = "To continue, please click Next. To select a different location click Browse."
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(40, 184)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(296, 23)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "At least 10 MB of disk space is required."
        '
        'SetupWizard_Path
        '
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblToContinue)
        Me.Controls.Add(Me.txtInstallationPath)
        Me.Controls.Add(Me.lblInstallationInstructions)
        Me.Controls.Add(Me.btnChangeLocation)
        Me.Controls.Add(Me.lblPleaseChoose)
        Me.Name = "SetupWizard_Path"
        Me.Controls.SetChildIndex(Me.Description, 0)
        Me.Controls.SetChildIndex(Me.lblPleaseChoose, 0)
        Me.Controls.SetChildIndex(Me.btnChangeLocation, 0)
        Me.Controls.SetChildIndex(Me.lblInstallationInstructions, 0)
        Me.Controls.SetChildIndex(Me.txtInstallationPath, 0)
        Me.Controls.SetChildIndex(Me.lblToContinue, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
End Namespace
