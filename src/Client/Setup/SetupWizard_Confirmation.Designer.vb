Namespace Client.Setup
Partial Public Class SetupWizard_Confirmation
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

    Friend WithEvents lblPleaseReview As System.Windows.Forms.Label
    Friend WithEvents txtInstallationOptions As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblPleaseReview = New System.Windows.Forms.Label
        Me.txtInstallationOptions = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'Description
        '
        Me.Description.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Description.Name = "Description"
        Me.Description.Size = New System.Drawing.Size(456, 56)
        '
        'lblPleaseReview
        '
        Me.lblPleaseReview.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPleaseReview.Location = New System.Drawing.Point(40, 16)
        Me.lblPleaseReview.Name = "lblPleaseReview"
        Me.lblPleaseReview.Size = New System.Drawing.Size(392, 40)
        Me.lblPleaseReview.TabIndex = 1
        Me.lblPleaseReview.Text = "Please review and confirm your selected installation options. If you would like t" & _
        "o make any changes click the Back button to go back to your previously chosen op" & _
        "tions, or click Install to proceed with the installation."
        '
        'txtInstallationOptions
        '
        Me.txtInstallationOptions.BackColor = System.Drawing.SystemColors.Control
        Me.txtInstallationOptions.Location = New System.Drawing.Point(40, 64)
        Me.txtInstallationOptions.Multiline = True
        Me.txtInstallationOptions.Name = "txtInstallationOptions"
        Me.txtInstallationOptions.ReadOnly = True
        Me.txtInstallationOptions.Size = New System.Drawing.Size(392, 160)
        Me.txtInstallationOptions.TabIndex = 2
        Me.txtInstallationOptions.Text = ""
        '
        'SetupWizard_Confirmation
        '
        Me.Controls.Add(Me.txtInstallationOptions)
        Me.Controls.Add(Me.lblPleaseReview)
        Me.Name = "SetupWizard_Confirmation"
        Me.Controls.SetChildIndex(Me.lblPleaseReview, 0)
        Me.Controls.SetChildIndex(Me.txtInstallationOptions, 0)
        Me.Controls.SetChildIndex(Me.Description, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
