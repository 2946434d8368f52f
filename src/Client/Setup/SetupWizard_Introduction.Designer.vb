Namespace Client.Setup
Partial Public Class SetupWizard_Introduction
    Inherits BelsaVio.WizardFramework.BaseExteriorStep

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
    Friend WithEvents lblBelsaVio As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblBelsaVio = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Description
        '
        Me.Description.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Description.Name = "Description"
        '
        'lblBelsaVio
        '
        Me.lblBelsaVio.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblBelsaVio.Location = New System.Drawing.Point(8, 72)
        Me.lblBelsaVio.Name = "lblBelsaVio"
        Me.lblBelsaVio.Size = New System.Drawing.Size(296, 48)
        Me.lblBelsaVio.TabIndex = 1
        Me.lblBelsaVio.Text = "This will install BelsaVio on your computer. It is recommended that you close al" & _
        "l other applications before continuing."
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(8, 136)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(296, 24)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Click Next to continue, or Cancel to exit Setup."
        '
        'SetupWizard_Introduction
        '
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblBelsaVio)
        Me.Name = "SetupWizard_Introduction"
        Me.Controls.SetChildIndex(Me.lblBelsaVio, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Description, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
