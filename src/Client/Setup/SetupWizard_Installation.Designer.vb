Namespace Client.Setup
Partial Public Class SetupWizard_Installation
    Inherits BelsaVio.WizardFramework.BaseInteriorStep

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblCurrentFile As System.Windows.Forms.Label
    Friend WithEvents pbInstallation As System.Windows.Forms.ProgressBar
    Friend WithEvents lblDetails As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblCurrentFile = New System.Windows.Forms.Label
        Me.pbInstallation = New System.Windows.Forms.ProgressBar
        Me.lblDetails = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Description
        '
        Me.Description.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Description.Name = "Description"
        '
        'lblCurrentFile
        '
        Me.lblCurrentFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCurrentFile.Location = New System.Drawing.Point(40, 16)
        Me.lblCurrentFile.Name = "lblCurrentFile"
        Me.lblCurrentFile.Size = New System.Drawing.Size(392, 24)
        Me.lblCurrentFile.TabIndex = 1
        '
        'pbInstallation
        '
        Me.pbInstallation.Location = New System.Drawing.Point(40, 48)
        Me.pbInstallation.Name = "pbInstallation"
        Me.pbInstallation.Size = New System.Drawing.Size(392, 24)
        Me.pbInstallation.TabIndex = 2
        '
        'lblDetails
        '
        Me.lblDetails.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDetails.Location = New System.Drawing.Point(40, 80)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(392, 32)
        Me.lblDetails.TabIndex = 3
        '
        'SetupWizard_Installation
        '
        Me.Controls.Add(Me.lblDetails)
        Me.Controls.Add(Me.pbInstallation)
        Me.Controls.Add(Me.lblCurrentFile)
        Me.Name = "SetupWizard_Installation"
        Me.Controls.SetChildIndex(Me.lblCurrentFile, 0)
        Me.Controls.SetChildIndex(Me.pbInstallation, 0)
        Me.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.Controls.SetChildIndex(Me.Description, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
