' Stand-in for the servers that the setup talks to and that can't be had here: the ClientServices
' web service (http://cms.belsavio.com/webservices/clientservices.asmx), the server that the client
' files are downloaded from, and http://updates.example/client/misc. It listens on 127.0.0.1 and is
' reached as the HTTP proxy, so it answers for every host. A GET is answered with the file at the
' request's path in the folder that it serves; ListDependencies lists the files under the folder's
' client/install, which are the files to install.
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text

Public Module ClientServicesServer

    Private Const ServiceNamespace As String = "http://cms.belsavio.com/WebServices/ClientServices"
    Private Const SoapNamespace As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const InstallPath As String = "client/install/"

    Public Sub Main(ByVal args() As String)
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: ClientServicesServer.exe PORT FOLDER")
            Environment.Exit(2)
        End If
        Start(CInt(args(0)), args(1))
        Console.WriteLine("Serving {0} on 127.0.0.1:{1}", args(1), args(0))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Starts answering requests on background threads; Stop the listener that it returns to end.
    ''' </summary>
    Public Function Start(ByVal port As Integer, ByVal folder As String) As TcpListener
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        Dim root As String = Path.GetFullPath(folder)
        listener.Start()
        Dim worker As New Threading.Thread(Sub()
                                               Do
                                                   Dim client As TcpClient
                                                   Try
                                                       client = listener.AcceptTcpClient()
                                                   Catch ex As Exception
                                                       Exit Do
                                                   End Try
                                                   Threading.ThreadPool.QueueUserWorkItem(Sub()
                                                                                              Try
                                                                                                  Answer(client, root)
                                                                                              Catch ex As Exception
                                                                                                  ' A client that goes away mid-answer, as a cancelled download does.
                                                                                                  Console.Error.WriteLine(ex.Message)
                                                                                              End Try
                                                                                          End Sub)
                                               Loop
                                           End Sub)
        worker.IsBackground = True
        worker.Start()
        Return listener
    End Function

    ''' <summary>
    ''' Answers one HTTP request, whose request line names the whole URL (as a proxy is asked) or
    ''' only the path, then closes the connection.
    ''' </summary>
    Private Sub Answer(ByVal client As TcpClient, ByVal folder As String)
        Using client
            Dim stream As NetworkStream = client.GetStream()
            Dim requestLine() As String = ReadLine(stream).Split(" "c)
            Dim headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Dim line As String = ReadLine(stream)
            Do While line <> ""
                headers(line.Substring(0, line.IndexOf(":"c))) = line.Substring(line.IndexOf(":"c) + 1).Trim()
                line = ReadLine(stream)
            Loop
            Dim url As New Uri(New Uri("http://" & headers("Host") & "/"), requestLine(1))

            ' Any method other than POST, HEAD included, is answered below like a GET and gets a
            ' body, unlike HTTP, where the answer to a HEAD request carries no body.
            If requestLine(0) = "POST" Then
                If headers.ContainsKey("Expect") Then Send(stream, "HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
                ' The body is read only by its Content-Length header, unlike an HTTP/1.1 server,
                ' which must also accept a body sent with chunked transfer coding and no
                ' Content-Length.
                Dim body(CInt(headers("Content-Length")) - 1) As Byte
                Dim read As Integer = 0
                Do While read < body.Length
                    read += stream.Read(body, read, body.Length - read)
                Loop
                Dim action As String = headers("SOAPAction").Trim(""""c)
                If action = ServiceNamespace & "/ListDependencies" Then
                    Respond(stream, "200 OK", "text/xml; charset=utf-8", "", ListDependencies(folder, "http://" & url.Authority & "/" & InstallPath))
                Else
                    Respond(stream, "500 Internal Server Error", "text/xml; charset=utf-8", "", SoapFault("The stand-in server does not serve " & action))
                End If
                Return
            End If

            Dim file As New FileInfo(Path.Combine(folder, Uri.UnescapeDataString(url.AbsolutePath).TrimStart("/"c)))
            If Not file.FullName.StartsWith(folder) OrElse Not file.Exists Then
                Respond(stream, "404 Not Found", "text/plain", "", Encoding.UTF8.GetBytes("Not found"))
            Else
                Respond(stream, "200 OK", "application/octet-stream", "Last-Modified: " & file.LastWriteTimeUtc.ToString("R") & vbCrLf, IO.File.ReadAllBytes(file.FullName))
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The SOAP answer to ListDependencies: a DependencyInfo for the files under client/install.
    ''' </summary>
    Private Function ListDependencies(ByVal folder As String, ByVal baseURL As String) As Byte()
        Dim installFolder As String = Path.Combine(folder, InstallPath)
        Dim files() As String = Directory.GetFiles(installFolder, "*", SearchOption.AllDirectories)
        Array.Sort(files, StringComparer.Ordinal)
        Dim totalBytes As Long = 0
        Dim md5Info As New StringBuilder
        For Each filePath As String In files
            Dim size As Long = New FileInfo(filePath).Length
            totalBytes += size
            Dim url As String = baseURL & filePath.Substring(installFolder.Length).Replace(Path.DirectorySeparatorChar, "/"c)
            md5Info.AppendFormat("<MD5FileInfo><FileSizeBytes>{0}</FileSizeBytes><MD5>{1}</MD5><URL>{2}</URL></MD5FileInfo>", _
                size, FileMD5(filePath), XmlText(url))
        Next
        Return Envelope(String.Format("<ListDependenciesResult xmlns=""{0}""><FileCount>{1}</FileCount><TotalBytes>{2}</TotalBytes>" & _
            "<Md5Info>{3}</Md5Info><BaseURL>{4}</BaseURL></ListDependenciesResult>", _
            ServiceNamespace, files.Length, totalBytes, md5Info, XmlText(baseURL)))
    End Function

    Private Function SoapFault(ByVal message As String) As Byte()
        Return Envelope("<soap:Fault><faultcode>soap:Client</faultcode><faultstring>" & XmlText(message) & "</faultstring><detail /></soap:Fault>")
    End Function

    Private Function Envelope(ByVal body As String) As Byte()
        Return Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""" & SoapNamespace & """><soap:Body>" & body & "</soap:Body></soap:Envelope>")
    End Function

    Private Function XmlText(ByVal text As String) As String
        Return Global.System.Security.SecurityElement.Escape(text)
    End Function

    Private Function FileMD5(ByVal filePath As String) As String
        Using md5 As MD5 = MD5.Create(), stream As FileStream = IO.File.OpenRead(filePath)
            Return BitConverter.ToString(md5.ComputeHash(stream)).Replace("-", String.Empty).ToLower()
        End Using
    End Function

    Private Function ReadLine(ByVal stream As NetworkStream) As String
        Dim line As New StringBuilder
        Dim c As Integer = stream.ReadByte()
        Do While c >= 0 AndAlso c <> 10
            If c <> 13 Then line.Append(ChrW(c))
            c = stream.ReadByte()
        Loop
        Return line.ToString()
    End Function

    Private Sub Respond(ByVal stream As NetworkStream, ByVal status As String, ByVal contentType As String, ByVal extraHeaders As String, ByVal body() As Byte)
        ' Every answer carries Connection: close and the connection is closed after it, so each
        ' request needs a new connection, unlike HTTP/1.1's default of keeping one open for
        ' further requests.
        Send(stream, "HTTP/1.1 " & status & vbCrLf & "Content-Type: " & contentType & vbCrLf & "Content-Length: " & body.Length & vbCrLf & _
            extraHeaders & "Connection: close" & vbCrLf & vbCrLf)
        stream.Write(body, 0, body.Length)
    End Sub

    Private Sub Send(ByVal stream As NetworkStream, ByVal text As String)
        Dim bytes() As Byte = Encoding.ASCII.GetBytes(text)
        stream.Write(bytes, 0, bytes.Length)
    End Sub

End Module
