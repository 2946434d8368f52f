Namespace Client.Setup
Public Class SetupWizard_Introduction

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupWizard_Initialise.UpdateApplicationNameInControls(Me)

        NextStep = "License"
        StepTitle = "Welcome!"
        StepDescription = String.Format("Welcome to the {0} setup wizard.", SetupWizard_Initialise.sApplicationName)
    End Sub

End Class
End Namespace
