' Network step of the setup wizard, where the user chooses a direct connection, the system default
' proxy or a manual proxy with optional credentials. Two flags link the parts: switching the
' connection type clears the completed flag, and running the connection test sets both flags from
' the test dialog's result. ValidateStep reads these flags when the user tries to leave the step.
' It can cancel leaving, run the test itself, or ask the user to confirm a failed result.
Namespace Client.Setup
Public Class SetupWizard_Network

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupWizard_Initialise.UpdateApplicationNameInControls(Me)

        ' The step names tell the wizard which steps come before and after this one.
        PreviousStep = "Path"
        NextStep = "AdditionalTasks"
        StepTitle = "Network"
        StepDescription = "How should " & SetupWizard_Initialise.sApplicationName & " connect to the internet?"
    End Sub

    ''' <summary>
    ''' Completed means the test dialog closed with OK; Failed is copied from the dialog, so a test
    ''' can be completed and still have failed.
    ''' </summary>
    Private blnConnectionTestCompleted As Boolean = False
    Private blnTestFailed As Boolean = False
    ''' <summary>
    ''' Any change of connection type makes an earlier test result stale, so the user is asked to
    ''' test again.
    ''' </summary>
    Private Sub rb_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbManual.CheckedChanged, rbIE.CheckedChanged, rbDirect.CheckedChanged
        blnConnectionTestCompleted = False
    End Sub

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowConnectionTest()
    End Sub

    Private Sub ShowConnectionTest()
        Dim frmConnectionTest As New SetupWizard_ConnectionTest

        ' Only the manual choice passes an address, port and optional credentials; the other two
        ' choices pass just a proxy type.
        If rbDirect.Checked = True Then
            frmConnectionTest.ProxyType = BelsaVio.Client.Common.DownloadHelper.ProxySetting.None
        ElseIf rbIE.Checked = True Then
            frmConnectionTest.ProxyType = BelsaVio.Client.Common.DownloadHelper.ProxySetting.SystemDefault
        Else
            frmConnectionTest.ProxyType = BelsaVio.Client.Common.DownloadHelper.ProxySetting.Manual
            frmConnectionTest.ProxyAddress = txtProxy.Text
            ' The port text must be a whole number. CInt throws on empty or non-numeric text, which
            ' ValidateStep refuses before it gets here.
            frmConnectionTest.ProxyPort = CInt(txtPort.Text)
            If chkAuthentication.Checked = True Then
                frmConnectionTest.ProxyUser = txtUser.Text
                frmConnectionTest.ProxyPassword = txtPassword.Text
            End If
        End If

        If frmConnectionTest.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            blnConnectionTestCompleted = True
        Else
            blnConnectionTestCompleted = False
        End If

        ' Failed is read before Dispose, while the dialog object is still usable.
        blnTestFailed = frmConnectionTest.Failed
        frmConnectionTest.Dispose()
    End Sub

    Private Sub SetupWizard_Network_ValidateStep(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.ValidateStep
        ' The connection test and the installation read a manual proxy's port as a number.
        If rbManual.Checked And Not IsNumeric(txtPort.Text) Then
            e.Cancel = True
            MsgBox("Please enter the port of the proxy server as a number.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Invalid port!")
            Exit Sub
        End If
        ' Example: the user has not tested, answers Yes, and the dialog returns OK with Failed
        ' False, so Cancel goes back to False and the wizard moves on. If the user answers No, the
        ' step is left untested.
        If blnConnectionTestCompleted = False Then
            If MsgBox("We recommend that your internet connection is tested before you proceed. Would you like to test it now?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "Run the connection test?") = MsgBoxResult.Yes Then
                e.Cancel = True
                ShowConnectionTest()
                ' If the test failed or was cancelled, Cancel stays True. The next try to leave
                ' then reaches the failed-test question or the test offer again.
                If blnConnectionTestCompleted = True And blnTestFailed = False Then
                    e.Cancel = False
                End If
            End If
        ElseIf blnTestFailed = True Then
            ' Answering Yes lets the user move on despite the failed test.
            If MsgBox("BelsaVio has failed the internet connection test with your current settings. Are you sure you want to continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "Connection failed!") = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub btnieSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnieSettings.Click
        ' The final True makes Shell wait until the control panel window closes before this
        ' handler returns.
        Shell("rundll32.exe shell32.dll,Control_RunDLL inetcpl.cpl,,4", AppWinStyle.MinimizedFocus, True)
    End Sub

    Private Sub rbManual_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbManual.CheckedChanged, rbIE.CheckedChanged, rbDirect.CheckedChanged
        ' The settings button stays enabled for both the system and manual choices.
        btnieSettings.Enabled = rbIE.Checked Or rbManual.Checked
        gbProxy.Enabled = rbManual.Checked
        lblPort.Enabled = rbManual.Checked
        txtPort.Enabled = rbManual.Checked
        txtProxy.Enabled = rbManual.Checked
        lblProxy.Enabled = rbManual.Checked

        chkAuthentication.Enabled = rbManual.Checked
        ' The credential fields follow the checkbox, not the radio buttons, so they keep the
        ' checkbox's last state.
        txtUser.Enabled = chkAuthentication.Checked
        lblUser.Enabled = chkAuthentication.Checked
        txtPassword.Enabled = chkAuthentication.Checked
        lblPassword.Enabled = chkAuthentication.Checked
    End Sub

    Private Sub chkAuthentication_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAuthentication.CheckedChanged
        txtUser.Enabled = chkAuthentication.Checked
        lblUser.Enabled = chkAuthentication.Checked
        txtPassword.Enabled = chkAuthentication.Checked
        lblPassword.Enabled = chkAuthentication.Checked

    End Sub

End Class
End Namespace
