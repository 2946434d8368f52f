Namespace Client.Setup
Partial Public Class SetupWizard_AdditionalTasks

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.PreviousStep = "Network"
        Me.NextStep = "Confirmation"

        Me.StepTitle = "Select Additional Tasks"
        Me.StepDescription = "Which additional tasks should be performed?"
    End Sub

    Private Sub SetupWizard_AdditionalTasks_ShowStep(ByVal sender As System.Object, ByVal e As BelsaVio.WizardFramework.ShowStepEventArgs) Handles MyBase.ShowStep
        Wizard.NextText = "Next >"
    End Sub

End Class
End Namespace
