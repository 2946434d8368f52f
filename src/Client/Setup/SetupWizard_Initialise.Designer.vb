Namespace Client.Setup
Partial Public Class SetupWizard_Initialise
    Inherits BelsaVio.WizardFramework.BaseWizard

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

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SetupWizard_Initialise))
        Me.SuspendLayout()
        '
        'wizardTop
        '
        Me.wizardTop.Name = "wizardTop"
        '
        'cancel
        '
        Me.cancel.Name = "cancel"
        '
        'back
        '
        Me.back.Name = "back"
        '
        'panelStep
        '
        Me.panelStep.BackColor = System.Drawing.SystemColors.Control
        Me.panelStep.DockPadding.All = 8
        Me.panelStep.Location = New System.Drawing.Point(0, 66)
        Me.panelStep.Name = "panelStep"
        Me.panelStep.Size = New System.Drawing.Size(488, 249)
        '
        'SetupWizard_Initialise
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(488, 355)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SetupWizard_Initialise"
        Me.Text = "BelsaVio Setup Wizard"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
