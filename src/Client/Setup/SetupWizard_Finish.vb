' Defines the wizard's final step. The constructor puts the application name into its labels and
' marks the step as the finished one, and the show handler makes the next button visible. When the
' step is validated and the launch box is ticked, it starts the installed executable. It finds the
' executable's folder from the InstallationPath value under the application's key in
' HKEY_LOCAL_MACHINE.
Imports BelsaVio.WizardFramework

Imports Microsoft.Win32

Namespace Client.Setup
Public Class SetupWizard_Finish

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupWizard_Initialise.UpdateApplicationNameInControls(Me)

        IsFinished = True
        NextStep = FinishStep
        StepTitle = "Finished!"
        StepDescription = String.Format("You have finished the {0} setup wizard.", SetupWizard_Initialise.sApplicationName)
    End Sub

    Private Sub SetupWizard_Finish_ShowStep(ByVal sender As Object, ByVal e As BelsaVio.WizardFramework.ShowStepEventArgs) Handles MyBase.ShowStep
        Wizard.[next].Visible = True
    End Sub

    Private Sub SetupWizard_Finish_ValidateStep(ByVal sender As Object, _
       ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.ValidateStep

        ' The key name is built from the shared application name, so it must match the name used
        ' when the installation was written.
        Using regKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\" & SetupWizard_Initialise.sApplicationName)
            If chkLaunch.Checked Then
                Process.Start(System.IO.Path.Combine(CStr(regKey.GetValue("InstallationPath")), "belsavio.exe"))
            End If
        End Using
    End Sub
End Class
End Namespace
