Imports System.IO
Imports BelsaVio.Client.Common

Public Class DownloadHelperTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this resets the default proxy and http_proxy
    ''' to the local server that Harness started, undoing whatever EachProxyModeUsesItsOwnSetting
    ''' left behind.
    ''' </summary>
    Public Sub New()
        UseProxy(ServerPort)
    End Sub

    ''' <summary>
    ''' File names passed to DownloadFile are appended to this base address, so help.txt is served
    ''' from client/install/docs/help.txt under ServedFolder; the request reaches the local server
    ''' through the proxy that UseProxy set.
    ''' </summary>
    Private Shared Function Helper() As DownloadHelper
        Return New DownloadHelper("http://updates.example/client/install/docs", "C:\Downloads")
    End Function

    <Fact>
    Public Sub DownloadsWithProgressAndCompletionEvents()
        Dim dl As DownloadHelper = Helper()
        Dim initialized As Integer = 0
        Dim lastProgress() As Long = Nothing
        Dim completed As String = ""
        AddHandler dl.DownloadInitialized, Sub() initialized += 1
        ' Only the last call's first four arguments are kept; for the 20000-byte help.txt the
        ' final report is min 0, max 20000, value 20000, left 0.
        AddHandler dl.DownloadProgress, Sub(min, max, value, left, rate, secondsLeft) lastProgress = {min, max, value, left}
        ' Appending rather than assigning means a second DownloadComplete would lengthen the
        ' string, so "True,False" proves exactly one call with successful True and cancelled
        ' False.
        AddHandler dl.DownloadComplete, Sub(successful, cancelled) completed &= successful & "," & cancelled

        Assert.True(dl.DownloadFile("help.txt", "", ""))
        Assert.Equal(1, initialized)
        Assert.Equal({0L, 20000L, 20000L, 0L}, lastProgress)
        Assert.Equal("True,False", completed)
        Assert.True(dl.ElapsedTimeInMilliSeconds > 0)
        Assert.True(dl.TransferRate > 0)
        Dim served As String = Path.Combine(ServedFolder, "client/install/docs/help.txt")
        Assert.Equal(File.ReadAllText(served), File.ReadAllText("C:\Downloads\help.txt"))
        ' The "R" format drops fractions of a second, so this checks that the saved file took the
        ' server copy's modification time to the second.
        Assert.Equal(File.GetLastWriteTimeUtc(served).ToString("R"), File.GetLastWriteTimeUtc("C:\Downloads\help.txt").ToString("R"))
    End Sub

    <Fact>
    Public Sub OverwritesOnlyWhenAllowedAndRenames()
        Dim dl As DownloadHelper = Helper()
        File.WriteAllText("C:\Downloads\help.txt", "old")
        dl.OverwriteIfFilesExist = False
        ' With OverwriteIfFilesExist False an existing target makes DownloadFile throw this
        ' message, and the next line shows the file was left untouched.
        Assert.Equal("File already exists", Assert.ThrowsAny(Of Exception)(Function() dl.DownloadFile("help.txt", "", "")).Message)
        Assert.Equal("old", File.ReadAllText("C:\Downloads\help.txt"))

        dl.OverwriteIfFilesExist = True
        ' In this overload the 0, "" and "" sit where the error number, source and description go,
        ' and the last argument names the local file, so the data lands in renamed.txt.
        Assert.True(dl.DownloadFile("help.txt", "", "", 0, "", "", "renamed.txt"))
        ' 20000 bytes is the full length of the served help.txt.
        Assert.Equal(20000, New FileInfo("C:\Downloads\renamed.txt").Length)
        Assert.Equal("old", File.ReadAllText("C:\Downloads\help.txt"))

        ' This overload takes a full local path, a full address and an overwrite flag; the next
        ' lines show the URL's own file name is not used locally.
        Assert.True(dl.DownloadFile("C:\Other\copy.txt", "http://cms.belsavio.com/client/install/belsavio.ini", True))
        Assert.Equal("[Client]" & vbLf, File.ReadAllText("C:\Other\copy.txt"))
        Assert.False(File.Exists("C:\Other\belsavio.ini"))
        File.WriteAllText("C:\Other\copy.txt", "old")
        ' Passing False when the file exists raises the same exception as OverwriteIfFilesExist
        ' False, and the old content survives.
        Assert.Equal("File already exists", Assert.ThrowsAny(Of Exception)(Function() dl.DownloadFile("C:\Other\copy.txt", "http://cms.belsavio.com/client/install/belsavio.ini", False)).Message)
        Assert.Equal("old", File.ReadAllText("C:\Other\copy.txt"))
    End Sub

    <Fact>
    Public Sub CompletesWhenTheServerGivesNoDate()
        ' Port 0 lets the system pick a free port, read back for ProxyPort.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        ' The task serves a single connection: it reads request lines up to the blank line that
        ' ends the headers, then sends a five-byte body with no date header.
        Task.Run(Sub()
                     Using client As Net.Sockets.TcpClient = listener.AcceptTcpClient()
                         Dim stream As Net.Sockets.NetworkStream = client.GetStream()
                         Dim request As New StreamReader(stream)
                         ' In VB, Nothing compares equal to "", so the loop also ends if the
                         ' stream closes before a blank line.
                         Do While request.ReadLine() <> ""
                         Loop
                         Dim response() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Length: 5" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & "fresh")
                         stream.Write(response, 0, response.Length)
                     End Using
                 End Sub)
        Dim dl As DownloadHelper = Helper()
        ' Sending the request to this listener as a manual proxy means it gets undated.txt
        ' whatever the address says, and answers it without a Last-Modified header.
        dl.ProxyType = DownloadHelper.ProxySetting.Manual
        dl.ProxyAddress = "127.0.0.1"
        dl.ProxyPort = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        Dim completed As String = ""
        AddHandler dl.DownloadComplete, Sub(successful, cancelled) completed &= successful & "," & cancelled
        Try
            Assert.True(dl.DownloadFile("undated.txt", "", ""))
            Assert.Equal("True,False", completed)
            Assert.Equal("fresh", File.ReadAllText("C:\Downloads\undated.txt"))
        Finally
            ' Stopping in Finally frees the port even when an assert fails.
            listener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub CancelStopsTheDownloadUnderWay()
        Dim dl As DownloadHelper = Helper()
        ' A 1000-byte buffer splits the 20000-byte file into several reads, so a progress event
        ' fires before the end and the cancel lands mid-download.
        dl.BufferSize = 1000
        Dim completed As String = ""
        Dim cancel As Boolean = True
        ' The lambda captures the local cancel, so setting it False later lets the second download
        ' run through.
        AddHandler dl.DownloadProgress, Sub(min, max, value, left, rate, secondsLeft) If cancel Then dl.CancelDownload()
        AddHandler dl.DownloadComplete, Sub(successful, cancelled) completed &= successful & "," & cancelled & ";"
        ' DownloadFile fills these three arguments when it fails instead of throwing.
        Dim errNum As Integer, errSrc As String = "", errDesc As String = ""

        Assert.False(dl.DownloadFile("help.txt", "", "", errNum, errSrc, errDesc))
        Assert.True(dl.UserCancelled)
        Assert.Equal(-1, errNum)
        Assert.Equal("Operation cancelled by user.", errDesc)
        ' A cancelled download leaves a partial file behind.
        Assert.True(New FileInfo("C:\Downloads\help.txt").Length < 20000)

        cancel = False
        ' The same helper downloads again after a cancel, so the earlier UserCancelled does not
        ' block it.
        Assert.True(dl.DownloadFile("help.txt", "", ""))
        ' Two DownloadComplete calls, in order: the cancelled run, then the successful one.
        Assert.Equal("False,True;True,False;", completed)
    End Sub

    <Fact>
    Public Sub RaisesErrorsForMissingAddressFileOrPath()
        Assert.Equal("No server address specified to download from", Assert.ThrowsAny(Of Exception)(Function() New DownloadHelper("", "C:\Downloads").DownloadFile("help.txt", "", "")).Message)
        ' A name of a single space counts as no file at all.
        Assert.Equal("No file specified to download", Assert.ThrowsAny(Of Exception)(Function() Helper().DownloadFile(" ", "", "")).Message)
        Assert.Equal("No local path specified to save to", Assert.ThrowsAny(Of Exception)(Function() New DownloadHelper("updates.example", "").DownloadFile("help.txt", "", "")).Message)
        ' A file the server lacks surfaces as Net.WebException, not a custom message.
        Assert.Throws(Of Net.WebException)(Function() Helper().DownloadFile("missing.txt", "", ""))
    End Sub

    <Fact>
    Public Sub EachProxyModeUsesItsOwnSetting()
        ' test.txt is served under client/misc.
        Dim dl As New DownloadHelper("http://updates.example/client/misc", "C:\Temp")
        dl.ProxyAddress = "127.0.0.1"
        dl.ProxyPort = ServerPort
        Try
            For Each mode As DownloadHelper.ProxySetting In {DownloadHelper.ProxySetting.None, DownloadHelper.ProxySetting.SystemDefault, DownloadHelper.ProxySetting.Manual}
                ' Each mode gets a setup in which only its own source points at the live server:
                ' the default proxy for None, http_proxy for SystemDefault, and ProxyAddress with
                ' ProxyPort for Manual; the other sources point at DeadPort.
                UseProxy(If(mode = DownloadHelper.ProxySetting.None, ServerPort, DeadPort), If(mode = DownloadHelper.ProxySetting.SystemDefault, ServerPort, DeadPort))
                dl.ProxyType = mode
                Assert.True(dl.DownloadFile("test.txt", "", ""))
            Next
            ' By now the default proxy and http_proxy also point at DeadPort, so the failure shows
            ' Manual really uses ProxyPort.
            dl.ProxyPort = DeadPort
            Assert.Throws(Of Net.WebException)(Function() dl.DownloadFile("test.txt", "", ""))
        Finally
            ' Restores the live proxy so later tests can reach the server.
            UseProxy(ServerPort)
        End Try
    End Sub

End Class
