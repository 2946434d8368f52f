Namespace Client.Setup
Partial Public Class SetupWizard_Confirmation

    ''' <summary>
    ''' The wizard navigates using the step names assigned below, so each one must match the name of
    ''' a registered step.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.PreviousStep = "AdditionalTasks"
        Me.NextStep = "Installation"

        Me.StepTitle = "Ready to Install"
        ' The application name is read once, here, so a later change to
        ' SetupWizard_Initialise.sApplicationName does not update this description.
        Me.StepDescription = "Setup is ready to install " & SetupWizard_Initialise.sApplicationName & " on your computer."
    End Sub

    '***
    '
    ' Show the summary of the selected installation options
    '
    '***
    Private Sub SetupWizard_Confirmation_ShowStep(ByVal sender As System.Object, ByVal e As BelsaVio.WizardFramework.ShowStepEventArgs) Handles MyBase.ShowStep
        ' The Next button is relabelled every time this step is shown.
        Wizard.NextText = "Install"

        ' GetStep looks steps up by name, and CType throws if a name resolves to a step of another
        ' type.
        Dim oPath As SetupWizard_Path = CType(Wizard.GetStep("Path"), SetupWizard_Path)
        Dim oNetwork As SetupWizard_Network = CType(Wizard.GetStep("Network"), SetupWizard_Network)
        Dim oAdditionalTasks As SetupWizard_AdditionalTasks = CType(Wizard.GetStep("AdditionalTasks"), SetupWizard_AdditionalTasks)

        '** Installation options summary **'
        ' start with <indent> << 3 spaces >>
        Dim sIndent As String = "   "

        ' Path summary
        Dim sPath As String = oPath.txtInstallationPath.Text

        ' Connection summary
        Dim sConnectionSummary As String
        ' These are three separate Ifs, so if several options were checked the last one would win.
        ' If none is checked, sConnectionSummary stays Nothing and is concatenated as an empty
        ' string.
        If oNetwork.rbDirect.Checked Then
            sConnectionSummary = "Connect to the Internet directly."
        End If
        If oNetwork.rbIE.Checked Then
            sConnectionSummary = "Use the same connection settings as Internet Explorer."
        End If
        If oNetwork.rbManual.Checked Then
            sConnectionSummary = "Use the proxy server " & oNetwork.txtProxy.Text & " on port " & oNetwork.txtPort.Text & "."
        End If

        ' Put them all together
        Dim sOptionsSummary As String = "Destination location:" & vbNewLine & sIndent & sPath & vbNewLine & vbNewLine & "Internet connection method:" & vbNewLine & sIndent & sConnectionSummary & vbNewLine & vbNewLine

        ' Put additional tasks in if any are selected
        If oAdditionalTasks.chkCreateDesktopIcon.Checked Or oAdditionalTasks.chkCreateQuickLaunch.Checked Then
            ' The heading is added only when at least one shortcut option is ticked, so an empty
            ' section never appears.
            sOptionsSummary &= "Additional tasks: " & vbNewLine
            If oAdditionalTasks.chkCreateDesktopIcon.Checked Then sOptionsSummary &= sIndent & "Create a shortcut for BelsaVio on the desktop" & vbNewLine
            If oAdditionalTasks.chkCreateQuickLaunch.Checked Then sOptionsSummary &= sIndent & "Create a shortcut for BelsaVio in the Quick Launch bar" & vbNewLine
        End If

        ' The summary is rebuilt on every show, so changes made on earlier steps after going back
        ' are picked up.
        txtInstallationOptions.Text = sOptionsSummary

    End Sub

End Class
End Namespace
