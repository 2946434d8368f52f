Namespace Client.Setup
Partial Public Class SetupWizard_ConnectionTest
    Inherits System.Windows.Forms.Form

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents lblTesting As System.Windows.Forms.Label
    Friend WithEvents pbDownload As System.Windows.Forms.ProgressBar
    Friend WithEvents lblDownloadDetails As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pbDownload = New System.Windows.Forms.ProgressBar
        Me.lblTesting = New System.Windows.Forms.Label
        Me.lblDownloadDetails = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'pbDownload
        '
        Me.pbDownload.Location = New System.Drawing.Point(8, 32)
        Me.pbDownload.Name = "pbDownload"
        Me.pbDownload.Size = New System.Drawing.Size(384, 24)
        Me.pbDownload.TabIndex = 3
        '
        'lblTesting
        '
        Me.lblTesting.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTesting.Location = New System.Drawing.Point(8, 8)
        Me.lblTesting.Name = "lblTesting"
        Me.lblTesting.Size = New System.Drawing.Size(240, 24)
        Me.lblTesting.TabIndex = 2
        Me.lblTesting.Text = "Testing your internet connection, please wait..."
        '
        'lblDownloadDetails
        '
        Me.lblDownloadDetails.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDownloadDetails.Location = New System.Drawing.Point(8, 64)
        Me.lblDownloadDetails.Name = "lblDownloadDetails"
        Me.lblDownloadDetails.Size = New System.Drawing.Size(288, 24)
        Me.lblDownloadDetails.TabIndex = 4
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(312, 64)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        '
        'SetupWizard_ConnectionTest
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(402, 95)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblDownloadDetails)
        Me.Controls.Add(Me.pbDownload)
        Me.Controls.Add(Me.lblTesting)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SetupWizard_ConnectionTest"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Internet Connection Test"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
