Imports System.IO
Imports System.Net
Imports Microsoft.Win32

Imports BelsaVio.Client.Common
Imports BelsaVio.WizardFramework

Namespace Client.Setup
''' <summary>
''' The step that installs the client: it reads the choices left on the Path, Network and
''' AdditionalTasks steps, downloads and checks every listed file, saves the settings in the
''' registry, creates the chosen shortcuts and then moves the wizard to Finish.
''' </summary>
Public Class SetupWizard_Installation

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        PreviousStep = "Confirmation"
        NextStep = "Finish"
        StepTitle = "Installing"
        ' The application name is read once, when the step is built, so a later change to
        ' sApplicationName does not reach this description.
        StepDescription = String.Format("Please wait while Setup installs {0} on your computer.", SetupWizard_Initialise.sApplicationName)
    End Sub

    ' Set when the wizard closes: stops the download under way and the installation.
    Public Cancel As Boolean = False

    ''' <summary>
    ''' WithEvents ties the DownloadProgress handler below to whatever helper this field holds.
    ''' Install makes a new helper for each run, and assigning it moves the handler to the new
    ''' helper.
    ''' </summary>
    Dim WithEvents _downloadHelper As DownloadHelper
    ''' <summary>
    ''' _bytesInstalled counts only files already downloaded and checked, and the progress handler
    ''' adds the current file's bytes to it. For example, after files of 300 and 500 bytes it is
    ''' 800, so a progress value of 100 in the third file shows 900 of _totalBytes.
    ''' </summary>
    Private _bytesInstalled, _totalBytes As Long

    ''' <summary>
    ''' Installs on the UI thread, as the connection test downloads, then moves on to Finish. A
    ''' failure leaves the wizard on this step with Back and Cancel.
    ''' </summary>
    Private Sub SetupWizard_Installation_ShowStep(ByVal sender As Object, ByVal e As ShowStepEventArgs) Handles MyBase.ShowStep
        ' Coming back to this step (for example from Finish) does not install again.
        If e.Direction <> BaseWizard.StepDirection.Forward Then Exit Sub

        ' BaseWizard.ShowStep sets the buttons before it raises this event, so these settings
        ' override the defaults it gave for this step.
        Wizard.back.Enabled = False
        Wizard.[next].Visible = False
        ' Cleared so that a value left from an earlier attempt does not stop this run at its first
        ' check.
        Cancel = False

        ' The handler is attached only while Install runs, so closing the wizard behaves normally
        ' on every other step.
        AddHandler Wizard.Closing, AddressOf Wizard_Closing
        ' Install runs on the UI thread and returns only when it is done. Window messages are
        ' handled only inside its DoEvents calls.
        Dim blnInstalled As Boolean = Install()
        RemoveHandler Wizard.Closing, AddressOf Wizard_Closing

        If blnInstalled Then
            ' Finish is shown from inside this handler, before the handler returns.
            Wizard.ShowStep(NextStep, BaseWizard.StepDirection.Forward)
        ElseIf Cancel Then
            ' The Closing handler has already been removed, so this Close is no longer refused.
            Wizard.Close()
        Else
            Wizard.back.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' While installing, closing the wizard only sets Cancel; the wizard closes once the
    ''' installation has stopped. Closed inside the progress handler's DoEvents, its message loop
    ''' would not end (seen under Mono).
    ''' </summary>
    Private Sub Wizard_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Returns False without going further if the file list cannot be fetched, a download fails or
    ''' returns False, a checksum differs, or Cancel is set after a file. The registry and shortcuts
    ''' are touched only after every file has passed.
    ''' </summary>
    Private Function Install() As Boolean
        Dim oPath As SetupWizard_Path = CType(Wizard.GetStep("Path"), SetupWizard_Path)
        Dim oNetwork As SetupWizard_Network = CType(Wizard.GetStep("Network"), SetupWizard_Network)
        Dim oAdditionalTasks As SetupWizard_AdditionalTasks = CType(Wizard.GetStep("AdditionalTasks"), SetupWizard_AdditionalTasks)
        Dim oFileFunctions As New FileFunctions
        Dim sApplicationName As String = SetupWizard_Initialise.sApplicationName
        Dim sInstallationPath As String = oPath.txtInstallationPath.Text

        'Close a running client
        lblCurrentFile.Text = String.Format("Closing {0}...", sApplicationName)
        ' The running client is closed before any file is written.
        ProcessManagement.TerminateProcessesByName("belsavio", True)

        'Use the chosen connection for the web service and the downloads
        Dim oClientServices As New BrateLio.ClientServices
        ' This stays "NONE" when neither proxy option is chosen. The helper and the web service
        ' client then keep their own proxy defaults, and "NONE" is what goes into the registry.
        Dim sProxyType As String = "NONE"
        _downloadHelper = New DownloadHelper
        If oNetwork.rbIE.Checked Then
            sProxyType = "SYSTEMDEFAULT"
            _downloadHelper.ProxyType = DownloadHelper.ProxySetting.SystemDefault
            oClientServices.Proxy = WebProxy.GetDefaultProxy()
        ElseIf oNetwork.rbManual.Checked Then
            sProxyType = "MANUAL"
            _downloadHelper.ProxyType = DownloadHelper.ProxySetting.Manual
            _downloadHelper.ProxyAddress = oNetwork.txtProxy.Text
            ' txtPort must hold a whole number here; otherwise CInt throws before anything is
            ' fetched.
            _downloadHelper.ProxyPort = CInt(oNetwork.txtPort.Text)
            Dim oProxy As New WebProxy(_downloadHelper.ProxyAddress & ":" & _downloadHelper.ProxyPort)
            If oNetwork.chkAuthentication.Checked Then
                _downloadHelper.ProxyName = oNetwork.txtUser.Text
                _downloadHelper.ProxyPassword = oNetwork.txtPassword.Text
                oProxy.Credentials = New NetworkCredential(oNetwork.txtUser.Text, oNetwork.txtPassword.Text)
            End If
            oClientServices.Proxy = oProxy
        End If

        'Ask for the list of files
        Dim oDependencies As BrateLio.DependencyInfo
        lblCurrentFile.Text = "Retrieving the list of files..."
        ' Lets the label repaint before the web call blocks the UI thread.
        Application.DoEvents()
        Try
            oDependencies = oClientServices.ListDependencies(False)
        Catch ex As Exception
            MsgBox("Setup could not retrieve the list of files to install: " & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Installation failed")
            Return False
        End Try

        'Download and check each file
        oFileFunctions.CreateFolder(sInstallationPath)
        _totalBytes = oDependencies.TotalBytes
        _bytesInstalled = 0
        pbInstallation.Maximum = CInt(_totalBytes)
        For Each oFile As BrateLio.MD5FileInfo In oDependencies.Md5Info
            Dim sLocalPath As String = Conversion.URLToPath(oFile.URL, oFileFunctions.AddSlash(sInstallationPath), oDependencies.BaseURL)
            lblCurrentFile.Text = "Installing " & Conversion.FileNameFromURL(oFile.URL)
            Try
                ' A False result ends the installation without a message box of its own.
                If Not _downloadHelper.DownloadFile(sLocalPath, oFile.URL, True) Then Return False
            Catch ex As Exception
                MsgBox(String.Format("Setup could not download {0}: {1}", oFile.URL, ex.Message), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Installation failed")
                Return False
            End Try
            ' The comparison is a plain string match, so the server's MD5 must use the same text
            ' form as CalculateFileMD5 (lowercase hex, as the tests expect).
            If Cryptography.CalculateFileMD5(sLocalPath) <> oFile.MD5 Then
                MsgBox(String.Format("The file {0} did not download correctly: its checksum does not match.", oFile.URL), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Installation failed")
                Return False
            End If
            _bytesInstalled += oFile.FileSizeBytes
            ' Cancel is checked here only between files. During a download, the progress handler
            ' stops the transfer itself.
            If Cancel Then Return False
        Next

        'Save the settings
        Using regKey As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\" & sApplicationName)
            regKey.SetValue("InstallationPath", sInstallationPath)
            regKey.SetValue("ProxyType", sProxyType)
            ' Only a manual proxy stores its details. SetValue stores the Boolean as its text
            ' form, and the user name and password are written even when authentication is not
            ' checked.
            If sProxyType = "MANUAL" Then
                regKey.SetValue("ProxyServer", oNetwork.txtProxy.Text)
                regKey.SetValue("ProxyPort", oNetwork.txtPort.Text)
                regKey.SetValue("ProxyCredentialsRequired", oNetwork.chkAuthentication.Checked)
                regKey.SetValue("ProxyUser", oNetwork.txtUser.Text)
                regKey.SetValue("ProxyPassword", oNetwork.txtPassword.Text)
            End If
        End Using

        'Create the shortcuts
        Dim sTargetPath As String = Path.Combine(sInstallationPath, "belsavio.exe")
        ' Both shortcuts point at belsavio.exe in the installation folder, so that file must be
        ' among the downloaded files.
        If oAdditionalTasks.chkCreateDesktopIcon.Checked Then
            oFileFunctions.CreateShortCut(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), sApplicationName, sTargetPath, sApplicationName, sInstallationPath, 1)
        End If
        If oAdditionalTasks.chkCreateQuickLaunch.Checked Then
            oFileFunctions.CreateShortCut(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft\Internet Explorer\Quick Launch"), _
                sApplicationName, sTargetPath, sApplicationName, sInstallationPath, 1)
        End If

        Return True
    End Function

    Private Sub _downloadHelper_DownloadProgress(ByVal lngMin As Long, ByVal lngMax As Long, ByVal lngValue As Long, ByVal lngBytesLeft As Long, ByVal dblBytesPerSecond As Double, ByVal dblSecondsLeft As Double) Handles _downloadHelper.DownloadProgress
        Dim lngDone As Long = _bytesInstalled + lngValue
        ' Clamped because a ProgressBar throws when Value exceeds Maximum, which can happen if the
        ' listed sizes add up to more than TotalBytes.
        pbInstallation.Value = CInt(Math.Min(lngDone, pbInstallation.Maximum))
        lblDetails.Text = String.Format("{0} of {1} ({2}/sec)", Conversion.BytesToReadableString(lngDone), _
            Conversion.BytesToReadableString(_totalBytes), Conversion.BytesToReadableString(dblBytesPerSecond))
        If dblBytesPerSecond > 0 Then
            ' Remaining bytes divided by the current speed, never below zero. For example,
            ' 10,000,000 total, 4,000,000 done and 200,000 bytes/sec give 30 seconds.
            lblDetails.Text &= ", " & Conversion.TimeSpanToString(CInt(Math.Max(_totalBytes - lngDone, 0) / dblBytesPerSecond)) & " left"
        End If

        'Let the window handle its messages, so that Cancel can be pressed
        Application.DoEvents()
        ' Once Cancel is set, the transfer under way is stopped from inside its own progress
        ' callback.
        If Cancel Then _downloadHelper.CancelDownload()
    End Sub

End Class
End Namespace
