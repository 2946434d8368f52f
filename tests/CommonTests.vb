Imports System.Globalization
Imports System.IO
Imports BelsaVio.Client.Common
Imports BelsaVio.Client.Setup
Imports BelsaVio.WizardFramework

Public Class CommonTests

    Public Sub New()
        ' xUnit makes a new instance for every test, so this runs before each test.
        UseProxy(ServerPort)
    End Sub

    <Fact>
    Public Sub ConversionGivesUnitsAndWording()
        ' The invariant culture fixes the decimal point, giving "1.50KB" rather than a comma form.
        Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        ' The expected values show the rules: -5 gives zero, 1536 / 1024 = 1.5 gives "1.50KB", and
        ' a second argument of 0 drops the decimals, so 1.5 becomes "2KB".
        Assert.Equal({"0.00Bytes", "500.00Bytes", "1.50KB", "1.00MB", "2.50GB", "2KB"},
                     {Conversion.BytesToReadableString(-5), Conversion.BytesToReadableString(500.7), Conversion.BytesToReadableString(1536),
                      Conversion.BytesToReadableString(1048576), Conversion.BytesToReadableString(2.5 * 1073741824), Conversion.BytesToReadableString(1536, 0)})
        ' Units equal to zero are left out. For example, 86700 = 86400 + 300 is "1 day, and 5
        ' minutes", and 176461 = 2 × 86400 + 3600 + 60 + 1.
        Assert.Equal({"0 seconds", "1 minute, and 5 seconds", "1 day, and 5 minutes", "2 days, 1 hour, 1 minute, and 1 second"},
                     {Conversion.TimeSpanToString(0), Conversion.TimeSpanToString(65), Conversion.TimeSpanToString(86700), Conversion.TimeSpanToString(176461)})
        Assert.Equal("C:\App\docs\help.txt", Conversion.URLToPath("http://h/base/docs/help.txt", "C:\App\", "http://h/base/"))
        Assert.Equal("help.txt", Conversion.FileNameFromURL("http://h/base/docs/help.txt"))
    End Sub

    <Fact>
    Public Sub CryptographyGivesTheLowercaseMD5()
        File.WriteAllText("abc.txt", "abc")
        ' This is the same lowercase, dashless hex form that Install compares with the listed MD5.
        Assert.Equal("900150983cd24fb0d6963f7d28e17f72", Cryptography.CalculateFileMD5("abc.txt"))
    End Sub

    <Fact>
    Public Sub FileFunctionsPathRules()
        Dim ff As New FileFunctions
        Assert.True(ff.ValidatePath("C:\Program Files\BelsaVio"))
        For Each bad As String In {"", "Apps", "C:/Apps", "C:\Apps\\x", "C:\A::b", "C:\A?", "C:\<A>", "C:\A|B", "C:\""A"""}
            Assert.False(ff.ValidatePath(bad), bad)
        Next
        Assert.Equal("C:\a\b\c.txt", ff.AddPaths("C:\a\", "b", "c.txt"))
        Assert.Equal({"C:\a\", "C:\a\"}, {ff.AddSlash("C:\a"), ff.AddSlash("C:\a\")})
    End Sub

    <Fact>
    Public Sub FileFunctionsFileRules()
        Dim ff As New FileFunctions
        Dim root As String = Path.Combine(WorkFolder, "files")
        Assert.True(ff.CreateFolder(Path.Combine(root, "sub/deeper")))
        File.WriteAllText(Path.Combine(root, "sub/deeper/z.txt"), "z")
        Dim a As String = Path.Combine(root, "a.txt")
        ' The next line expects a.txt to exist, so IsFileWritable is expected to leave the file
        ' behind.
        Assert.True(ff.IsFileWritable(a))
        ' And evaluates all three calls; it does not short-circuit.
        Assert.True(ff.DoesFileExist(a) And ff.IsFileReadable(a) And Not ff.IsFileInUse(a))
        Assert.False(ff.DoesFileExist(Nothing) Or ff.DoesFolderExist(""))
        Assert.Equal({a, Path.Combine(root, "sub/deeper/z.txt")}, ff.ListFiles(root).Cast(Of String)())
        Assert.Equal({"a", "b"}, {ff.FileNamePartOnly(a), ff.FileNamePartOnly("/b.txt")})
        Dim csv As String = ff.ChangeFileExtension(a, "csv")
        Assert.Equal(Path.Combine(root, "a.csv"), csv)
        ' The first call renamed a.txt, so a second call on the missing file gives "".
        Assert.Equal("", ff.ChangeFileExtension(a, "csv"))
        ' Renaming onto a file that already exists is expected to fail.
        Assert.False(ff.RenameFile(csv, Path.Combine(root, "sub/deeper/z.txt")))
        File.SetAttributes(csv, FileAttributes.ReadOnly)
        Assert.True(ff.IsFileReadOnly(csv))
        Assert.True(ff.CreateShortCut(root, "Client", "C:\App\belsavio.exe", "Client", "C:\App", 3))
        Assert.Contains("WindowStyle=3", File.ReadAllLines(Path.Combine(root, "Client.lnk")))
        ' Deleting a file that does not exist still counts as success.
        Assert.True(ff.DeleteFile(Path.Combine(root, "Client.lnk")) And ff.DeleteFile(Path.Combine(root, "none.txt")))
        Assert.True(ff.DeleteFolder(root))
        Assert.False(Directory.Exists(root))
    End Sub

    <Fact>
    Public Sub ProcessManagementFindsAndEndsTheTestsOwnProcess()
        ' The random suffix keeps other processes from sharing the name, and the copy's file name
        ' becomes the process name.
        Dim name As String = "bvsleep" & New Random().Next(10000, 99999)
        File.Copy("/bin/sleep", Path.Combine(WorkFolder, name))
        Dim started As Process = Process.Start(Path.Combine(WorkFolder, name), "60")
        Try
            ' Gives the new process time to appear in the process list.
            Threading.Thread.Sleep(300)
            Assert.Equal(started.Id, ProcessManagement.GetFirstProcessByProcessName(name).Id)
            Assert.True(ProcessManagement.TerminateProcessesByName(name, True))
            Assert.True(started.WaitForExit(2000))
            Assert.Null(ProcessManagement.GetFirstProcessByProcessName(name))
        Finally
            ' Ends the 60-second sleeper if termination failed, so it does not outlive the test.
            If Not started.HasExited Then started.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub GlobalSettingsGivesBackTheProxyThatTheInstallationSaved()
        RunWizard(Sub(wizard)
                      Choose(wizard, "C:\Proxy\BelsaVio", "rbManual", ServerPort, "alice")
                      ' The installation runs to its end inside this call, so Finish is already
                      ' the current step when it returns.
                      wizard.ShowStep("Installation", BaseWizard.StepDirection.Forward)
                      Assert.Same(wizard.GetStep("Finish"), CurrentStep(wizard))
                  End Sub)
        ' docs/help.txt from the served client/install folder lands under the chosen installation
        ' path.
        Assert.True(File.Exists("C:\Proxy\BelsaVio\docs\help.txt"))
        Dim proxy As Net.WebProxy = GlobalSettings.Proxy
        Assert.Equal(New Uri("http://127.0.0.1:" & ServerPort & "/"), proxy.Address)
        Dim credentials As Net.NetworkCredential = CType(proxy.Credentials, Net.NetworkCredential)
        Assert.Equal({"alice", "secret"}, {credentials.UserName, credentials.Password})
    End Sub

    <Fact>
    Public Sub ClientServicesListsTheServedFiles()
        Dim extra As String = Path.Combine(ServedFolder, "client/install/extra.txt")
        File.WriteAllText(extra, "added")
        Try
            Dim info As BrateLio.DependencyInfo = New BrateLio.ClientServices().ListDependencies(False)
            Assert.Equal("http://cms.belsavio.com/client/install/", info.BaseURL)
            ' The two files already served plus extra.txt.
            Assert.Equal(3, info.FileCount)
            ' The files are in ordinal order, and files in subfolders use "/" after BaseURL.
            Assert.Equal({"belsavio.ini", "docs/help.txt", "extra.txt"}, info.Md5Info.Select(Function(f) f.URL.Substring(info.BaseURL.Length)))
            For Each file As BrateLio.MD5FileInfo In info.Md5Info
                Dim served As String = Path.Combine(ServedFolder, "client/install", file.URL.Substring(info.BaseURL.Length))
                Assert.Equal(New FileInfo(served).Length, file.FileSizeBytes)
                Assert.Equal(Cryptography.CalculateFileMD5(served), file.MD5)
            Next
            Assert.Equal(info.Md5Info.Sum(Function(f) f.FileSizeBytes), info.TotalBytes)
            Assert.Throws(Of Web.Services.Protocols.SoapException)(Function() New BrateLio.ClientServices().About())
        Finally
            ' Removed in Finally so that other tests see only the two files served beforehand.
            File.Delete(extra)
        End Try
    End Sub

End Class
