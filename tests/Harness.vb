Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports BelsaVio.Client.Setup
Imports BelsaVio.WizardFramework

' The windows share one UI thread at a time, the registry and the proxy settings: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program as a user would: its own Sub Main, the stand-in server from stubs/ as the proxy,
''' and message boxes answered by clicking their buttons.
''' </summary>
Friend Module Harness

    ' A folder of its own for the files that the program writes under Windows-style names.
    Friend ReadOnly WorkFolder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "belsavio-tests-" & Process.GetCurrentProcess().Id)).FullName
    Friend ReadOnly ServedFolder As String = Path.Combine(WorkFolder, "served")
    Friend ReadOnly ServerPort As Integer = StartServer()
    Friend ReadOnly DeadPort As Integer = FreePort()
    Friend ReadOnly Captions As New List(Of String)
    Private ReadOnly _answers As New Queue(Of String)

    Private Function FreePort() As Integer
        Dim listener As New Sockets.TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        FreePort = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
    End Function

    Private Function StartServer() As Integer
        Directory.CreateDirectory(Path.Combine(ServedFolder, "client/misc"))
        Directory.CreateDirectory(Path.Combine(ServedFolder, "client/install/docs"))
        File.WriteAllText(Path.Combine(ServedFolder, "client/misc/test.txt"), "connection test")
        File.WriteAllText(Path.Combine(ServedFolder, "client/install/belsavio.ini"), "[Client]" & vbLf)
        File.WriteAllText(Path.Combine(ServedFolder, "client/install/docs/help.txt"), New String("h"c, 20000))
        Environment.CurrentDirectory = WorkFolder
        Environment.SetEnvironmentVariable("TEMP", "C:\Temp")
        Dim port As Integer = FreePort()
        ClientServicesServer.Start(port, ServedFolder)
        UseProxy(port)
        Return port
    End Function

    ''' <summary>
    ''' Points the default proxy and the system's (http_proxy) at a port on this machine.
    ''' </summary>
    Friend Sub UseProxy(ByVal port As Integer, Optional ByVal systemPort As Integer = -1)
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & port)
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & If(systemPort < 0, port, systemPort))
    End Sub

    ''' <summary>
    ''' Runs the program's Sub Main, which opens the wizard; user acts on it once it is shown, and
    ''' the wizard is then closed if user left it open.
    ''' </summary>
    Friend Sub RunWizard(ByVal user As Action(Of SetupWizard_Initialise))
        Dim failure As Exception = Nothing
        Dim onIdle As EventHandler = Nothing
        onIdle = Sub(sender, e)
                     RemoveHandler Application.Idle, onIdle
                     Dim wizard As SetupWizard_Initialise = Application.OpenForms.OfType(Of SetupWizard_Initialise).First()
                     Try
                         user(wizard)
                     Catch ex As Exception
                         failure = ex
                     End Try
                     If Not wizard.IsDisposed Then wizard.Close()
                 End Sub
        AddHandler Application.Idle, onIdle
        Captions.Clear()
        _answers.Clear()
        AppDomain.CurrentDomain.ExecuteAssembly(GetType(SetupWizard_Initialise).Assembly.Location)
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>
    ''' Answers the next message boxes, in order, by clicking the buttons named; their captions go
    ''' into Captions.
    ''' </summary>
    Friend Sub Answer(ByVal ParamArray buttons() As String)
        For Each button As String In buttons
            _answers.Enqueue(button)
        Next
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   If _answers.Count = 0 Then timer.Stop() : Return
                                   Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                                   If box Is Nothing Then Return
                                   Captions.Add(box.Text)
                                   Dim name As String = _answers.Dequeue()
                                   box.Controls.OfType(Of Button)().First(Function(b) b.Text = name).PerformClick()
                               End Sub
        timer.Start()
    End Sub

    Friend Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return DirectCast(parent.Controls.Find(name, True)(0), T)
    End Function

    Friend Sub Click(ByVal wizard As BaseWizard, ByVal name As String)
        Find(Of Button)(wizard, name).PerformClick()
    End Sub

    Friend Function CurrentStep(ByVal wizard As BaseWizard) As BaseStep
        Return DirectCast(Find(Of Panel)(wizard, "panelStep").Controls(0), BaseStep)
    End Function

    ''' <summary>
    ''' Makes the choices of the Path, Network and AdditionalTasks steps, as a user would type them.
    ''' </summary>
    Friend Sub Choose(ByVal wizard As BaseWizard, ByVal installationPath As String, ByVal connection As String, Optional ByVal proxyPort As Integer = 0, Optional ByVal user As String = "")
        Find(Of TextBox)(wizard.GetStep("Path"), "txtInstallationPath").Text = installationPath
        Dim network As BaseStep = wizard.GetStep("Network")
        Find(Of RadioButton)(network, connection).Checked = True
        Find(Of TextBox)(network, "txtProxy").Text = "127.0.0.1"
        Find(Of TextBox)(network, "txtPort").Text = proxyPort.ToString()
        Find(Of CheckBox)(network, "chkAuthentication").Checked = user <> ""
        Find(Of TextBox)(network, "txtUser").Text = user
        Find(Of TextBox)(network, "txtPassword").Text = "secret"
        Find(Of CheckBox)(wizard.GetStep("AdditionalTasks"), "chkCreateDesktopIcon").Checked = True
        Find(Of CheckBox)(wizard.GetStep("AdditionalTasks"), "chkCreateQuickLaunch").Checked = True
    End Sub

End Module
