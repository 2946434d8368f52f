Imports System.IO
Imports Microsoft.Win32
Imports BelsaVio.Client.Common
Imports BelsaVio.Client.Setup
Imports BelsaVio.WizardFramework

Public Class WizardTests

    ''' <summary>
    ''' Each test starts with the default proxy and http_proxy pointing back at the live server.
    ''' </summary>
    Public Sub New()
        UseProxy(ServerPort)
    End Sub

    ''' <summary>
    ''' Step keys in the order the wizard walks them; the tests index and slice this array.
    ''' </summary>
    Private Shared ReadOnly Order() As String = {"Introduction", "License", "Path", "Network", "AdditionalTasks", "Confirmation", "Installation", "Finish"}

    <Fact>
    Public Sub StartOpensTheIntroductionWithIconAndImages()
        RunWizard(Sub(wizard)
                      Assert.True(wizard.Visible)
                      Assert.Equal("BelsaVio Setup Wizard", wizard.Text)
                      Assert.IsType(Of SetupWizard_Introduction)(CurrentStep(wizard))
                      Assert.NotNull(wizard.Icon)
                      Assert.Equal(New Size(48, 48), wizard.Logo.Size)
                      Assert.Equal(New Size(164, 315), wizard.SideBarImage.Size)
                      ' The top panel stays hidden on the introduction and shows on the later
                      ' steps.
                      Assert.False(Find(Of Panel)(wizard, "wizardTop").Visible)
                      Assert.Contains("Welcome to the BelsaVio setup wizard.", CurrentStep(wizard).Controls.OfType(Of Label)().Select(Function(l) l.Text))
                  End Sub)
    End Sub

    <Fact>
    Public Sub StepsLeadFromIntroductionToFinish()
        RunWizard(Sub(wizard)
                      Find(Of RadioButton)(wizard.GetStep("License"), "rbAccept").Checked = True
                      ' With Order having eight keys, i runs 0 to 6: NextStep is checked from
                      ' Introduction to Installation, PreviousStep from License to Installation,
                      ' and Finish only through IsFinished.
                      For i As Integer = 0 To Order.Length - 2
                          Assert.Equal(Order(i + 1), wizard.GetStep(Order(i)).NextStep)
                          If i > 0 Then Assert.Equal(Order(i - 1), wizard.GetStep(Order(i)).PreviousStep)
                      Next
                      Assert.True(wizard.GetStep("Finish").IsFinished)
                  End Sub)
    End Sub

    <Fact>
    Public Sub NextAndBackWalkTheStepsAndCancelCloses()
        RunWizard(Sub(wizard)
                      ' Filling every choice up front lets each Next pass its step's checks.
                      Choose(wizard, "C:\Apps", "rbIE")
                      Dim titles As New List(Of String)
                      Click(wizard, "next")
                      Find(Of RadioButton)(wizard, "rbAccept").Checked = True
                      ' Queues one No for the message box the walk raises; once the queue is empty
                      ' the answer timer stops, so a further box would be left open.
                      Answer("No")
                      ' Skip(1).Take(5) gives License, Path, Network, AdditionalTasks and
                      ' Confirmation.
                      For Each name As String In Order.Skip(1).Take(5)
                          Assert.Same(wizard.GetStep(name), CurrentStep(wizard))
                          Assert.True(Find(Of Panel)(wizard, "wizardTop").Visible)
                          Assert.Equal(wizard.GetStep(name).StepTitle, Find(Of Label)(wizard, "lblTitle").Text)
                          Assert.Equal(wizard.GetStep(name).StepDescription, Find(Of Label)(wizard, "lblDescription").Text)
                          titles.Add(Find(Of Label)(wizard, "lblTitle").Text)
                          ' Next is not pressed on Confirmation, because there it reads Install.
                          If name <> "Confirmation" Then Click(wizard, "next")
                      Next
                      Assert.Equal({"License Agreement", "Installation Path", "Network", "Select Additional Tasks", "Ready to Install"}, titles)
                      Assert.Equal("Install", wizard.NextText)
                      Click(wizard, "back")
                      Assert.Same(wizard.GetStep("AdditionalTasks"), CurrentStep(wizard))
                      Assert.Equal("Next >", wizard.NextText)

                      Click(wizard, "cancel")
                      Assert.True(wizard.IsDisposed)
                      ' Cancel disposes the wizard and sets Cancel on the Installation step, even
                      ' though that step never ran.
                      Assert.True(CType(wizard.GetStep("Installation"), SetupWizard_Installation).Cancel)
                  End Sub)
    End Sub

    <Fact>
    Public Sub LicenseHoldsNextUntilAccepted()
        RunWizard(Sub(wizard)
                      ' One Next from the introduction reaches License.
                      Click(wizard, "next")
                      Assert.Contains("LICENSE AGREEMENT", Find(Of TextBox)(wizard, "txtAgreement").Text)
                      Assert.False(Find(Of Button)(wizard, "next").Enabled)
                      Find(Of RadioButton)(wizard, "rbAccept").Checked = True
                      Assert.True(Find(Of Button)(wizard, "next").Enabled)
                      Find(Of RadioButton)(wizard, "rbDoNotAccept").Checked = True
                      Assert.False(Find(Of Button)(wizard, "next").Enabled)
                  End Sub)
    End Sub

    <Fact>
    Public Sub PathRefusesABadPathAndAppendsTheApplicationFolder()
        RunWizard(Sub(wizard)
                      ' ShowStep jumps straight to a step without passing the ones before it.
                      wizard.ShowStep("Path", BaseWizard.StepDirection.Forward)
                      Dim path As TextBox = Find(Of TextBox)(wizard, "txtInstallationPath")
                      ' A path without a drive root, one with a wildcard, and one with a doubled
                      ' separator are each refused with a box answered OK, and the wizard stays on
                      ' Path.
                      For Each bad As String In {"Apps", "C:\Apps*", "C:\Apps\\BelsaVio"}
                          path.Text = bad
                          Answer("OK")
                          Click(wizard, "next")
                          Assert.Same(wizard.GetStep("Path"), CurrentStep(wizard))
                      Next
                      ' Captions gets one entry per answered box.
                      Assert.Equal({"Invalid path!", "Invalid path!", "Invalid path!"}, Captions)
                      path.Text = "C:\Apps"
                      ' A valid path raises one box, answered No, after which Next moves on with
                      ' the application folder appended to the path.
                      Answer("No")
                      Click(wizard, "next")
                      Assert.Equal(IO.Path.Combine("C:\Apps", "BelsaVio"), path.Text)
                      Assert.Same(wizard.GetStep("Network"), CurrentStep(wizard))
                  End Sub)
    End Sub

    <Fact>
    Public Sub NetworkEnablesTheProxyFieldsOnlyForManualAndConfigureReturns()
        RunWizard(Sub(wizard)
                      Dim network As BaseStep = wizard.GetStep("Network")
                      ' Manual enables the proxy group, address and port, while the user field
                      ' stays disabled until authentication is ticked.
                      Find(Of RadioButton)(network, "rbManual").Checked = True
                      Assert.True(Find(Of GroupBox)(network, "gbProxy").Enabled And Find(Of TextBox)(network, "txtProxy").Enabled And Find(Of TextBox)(network, "txtPort").Enabled)
                      Assert.False(Find(Of TextBox)(network, "txtUser").Enabled)
                      Find(Of CheckBox)(network, "chkAuthentication").Checked = True
                      Assert.True(Find(Of TextBox)(network, "txtUser").Enabled And Find(Of TextBox)(network, "txtPassword").Enabled)
                      ' Direct disables the proxy group, the address and the IE settings button.
                      Find(Of RadioButton)(network, "rbDirect").Checked = True
                      Assert.False(Find(Of GroupBox)(network, "gbProxy").Enabled Or Find(Of TextBox)(network, "txtProxy").Enabled Or Find(Of Button)(network, "btnieSettings").Enabled)

                      Find(Of RadioButton)(network, "rbIE").Checked = True
                      ' The callback ends, and RunWizard can close the wizard, only if this click
                      ' returns.
                      Find(Of Button)(network, "btnieSettings").PerformClick()
                  End Sub)
    End Sub

    <Fact>
    Public Sub ConnectionTestReportsSuccessAndFailure()
        RunWizard(Sub(wizard)
                      ' A manual proxy on DeadPort makes the connection test fail.
                      Choose(wizard, "C:\Apps", "rbManual", DeadPort)
                      wizard.ShowStep("Network", BaseWizard.StepDirection.Forward)
                      ' An empty port raises an "Invalid port!" box answered OK, and the step
                      ' stays.
                      Find(Of TextBox)(wizard, "txtPort").Text = ""
                      Answer("OK")
                      Click(wizard, "next")
                      Assert.Same(wizard.GetStep("Network"), CurrentStep(wizard))
                      Find(Of TextBox)(wizard, "txtPort").Text = DeadPort.ToString()
                      ' Yes starts the connection test and OK dismisses its result box; the test
                      ' fails, so the step stays.
                      Answer("Yes", "OK")
                      Click(wizard, "next")
                      Assert.Same(wizard.GetStep("Network"), CurrentStep(wizard))
                      ' After the failed test, the next Next raises a "Connection failed!" box;
                      ' answering No keeps the step.
                      Answer("No")
                      Click(wizard, "next")
                      Assert.Same(wizard.GetStep("Network"), CurrentStep(wizard))
                      Assert.Equal({"Invalid port!", "Run the connection test?", "Internet test completed", "Connection failed!"}, Captions)

                      ' Captions is cleared so the next check sees only this round's boxes.
                      Captions.Clear()
                      Find(Of RadioButton)(wizard, "rbDirect").Checked = True
                      Find(Of RadioButton)(wizard, "rbManual").Checked = True
                      Find(Of TextBox)(wizard, "txtPort").Text = ServerPort.ToString()
                      ' With the live server's port the test passes and no failure box follows, so
                      ' Next reaches AdditionalTasks.
                      Answer("Yes", "OK")
                      Click(wizard, "next")
                      Assert.Equal({"Run the connection test?", "Internet test completed"}, Captions)
                      Assert.Same(wizard.GetStep("AdditionalTasks"), CurrentStep(wizard))
                  End Sub)
    End Sub

    <Fact>
    Public Sub ConfirmationSummarisesEveryChoice()
        RunWizard(Sub(wizard)
                      Choose(wizard, "C:\Apps\BelsaVio", "rbManual", 3128)
                      wizard.ShowStep("Confirmation", BaseWizard.StepDirection.Forward)
                      ' Each heading sits on its own line with its values indented by three
                      ' spaces, a blank line parts the sections, "Additional tasks: " keeps a
                      ' trailing space, and no blank line follows the last task.
                      Assert.Equal("Destination location:" & vbNewLine & "   C:\Apps\BelsaVio" & vbNewLine & vbNewLine &
                                   "Internet connection method:" & vbNewLine & "   Use the proxy server 127.0.0.1 on port 3128." & vbNewLine & vbNewLine &
                                   "Additional tasks: " & vbNewLine & "   Create a shortcut for BelsaVio on the desktop" & vbNewLine &
                                   "   Create a shortcut for BelsaVio in the Quick Launch bar" & vbNewLine,
                                   Find(Of TextBox)(wizard, "txtInstallationOptions").Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub InstallationDownloadsChecksRegistersAndMakesShortcuts()
        Dim desktopShortcut As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "BelsaVio.lnk")
        Dim quickLaunchShortcut As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft\Internet Explorer\Quick Launch", "BelsaVio.lnk")
        ' Old shortcuts are removed so the later checks see only this run's files.
        File.Delete(desktopShortcut)
        File.Delete(quickLaunchShortcut)
        RunWizard(Sub(wizard)
                      Choose(wizard, "C:\Install\BelsaVio", "rbIE")
                      ' Showing Installation runs the whole install before ShowStep returns, which
                      ' then leaves the wizard on Finish.
                      wizard.ShowStep("Installation", BaseWizard.StepDirection.Forward)
                      Assert.Same(wizard.GetStep("Finish"), CurrentStep(wizard))
                      ' A successful install raises no message box.
                      Assert.Empty(Captions)
                  End Sub)
        Assert.Equal("[Client]" & vbLf, File.ReadAllText("C:\Install\BelsaVio\belsavio.ini"))
        Assert.Equal(New String("h"c, 20000), File.ReadAllText("C:\Install\BelsaVio\docs\help.txt"))
        Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\BelsaVio")
        Assert.Equal("C:\Install\BelsaVio", key.GetValue("InstallationPath"))
        ' Choosing rbIE is stored as SYSTEMDEFAULT.
        Assert.Equal("SYSTEMDEFAULT", key.GetValue("ProxyType"))
        ' The shortcut file is read as text, and one of its lines names the client executable
        ' inside the install folder.
        Assert.Contains("TargetPath=" & Path.Combine("C:\Install\BelsaVio", "belsavio.exe"), File.ReadAllLines(desktopShortcut))
        Assert.True(File.Exists(quickLaunchShortcut))
    End Sub

    <Fact>
    Public Sub InstallationStopsWhenTheServerIsNotThere()
        RunWizard(Sub(wizard)
                      Choose(wizard, "C:\Failed", "rbManual", DeadPort)
                      ' OK answers the single "Installation failed" box.
                      Answer("OK")
                      wizard.ShowStep("Installation", BaseWizard.StepDirection.Forward)
                      Assert.Equal({"Installation failed"}, Captions)
                      Assert.Same(wizard.GetStep("Installation"), CurrentStep(wizard))
                      Assert.True(Find(Of Button)(wizard, "back").Enabled)
                      ' After a failure Back stays usable and Next is hidden.
                      Assert.False(Find(Of Button)(wizard, "next").Visible)
                  End Sub)
        ' A failed install leaves no folder behind.
        Assert.False(Directory.Exists("C:\Failed"))
    End Sub

    <Fact>
    Public Sub CancelStopsAnInstallationUnderWay()
        RunWizard(Sub(wizard)
                      Choose(wizard, "C:\Cancelled\BelsaVio", "rbIE")
                      ' The queued click runs only when the UI thread next handles messages, which
                      ' happens while the install runs, so Cancel lands mid-install.
                      wizard.BeginInvoke(Sub() Click(wizard, "cancel"))
                      wizard.ShowStep("Installation", BaseWizard.StepDirection.Forward)
                      Assert.True(wizard.IsDisposed)
                      Assert.Empty(Captions)
                  End Sub)
        Assert.False(File.Exists("C:\Cancelled\BelsaVio\docs\help.txt"))
        ' The registry must not have been updated with this run's path.
        Assert.NotEqual("C:\Cancelled\BelsaVio", Registry.LocalMachine.OpenSubKey("SOFTWARE\BelsaVio").GetValue("InstallationPath"))
    End Sub

    <Fact>
    Public Sub FinishLaunchesTheClientAndCloses()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(WorkFolder, "launch")).FullName
        Dim marker As String = Path.Combine(folder, "launched")
        ' A shell script saved under the executable's name touches the marker when run, and chmod
        ' makes it runnable.
        File.WriteAllText(Path.Combine(folder, "belsavio.exe"), "#!/bin/sh" & vbLf & "touch '" & marker & "'" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(folder, "belsavio.exe") & """").WaitForExit()
        ' Finish looks up the executable through InstallationPath in the registry.
        Registry.LocalMachine.CreateSubKey("SOFTWARE\BelsaVio").SetValue("InstallationPath", folder)
        RunWizard(Sub(wizard)
                      wizard.ShowStep("Finish", BaseWizard.StepDirection.Forward)
                      Assert.Equal("Finish", wizard.NextText)
                      Click(wizard, "next")
                      Assert.True(wizard.IsDisposed)
                  End Sub)
        ' The launched process runs on its own, so this polls up to 50 times at 100 ms, five
        ' seconds in all.
        For i As Integer = 1 To 50
            If File.Exists(marker) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.True(File.Exists(marker))
    End Sub

End Class
