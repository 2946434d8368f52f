Option Strict On

Imports System
Imports System.Io
Imports System.Net
Imports System.Windows.Forms

' *************************************************************************************************
'   DOWNLOAD HELPER
' *************************************************************************************************
'
' Purpose:
'       Neatly encapsulates download process, so the code simply does this
'           dim objDLHlpr as new DownloadHelper("Source URL", "Target Directory")
'           objDLHlpr.DownloadFile("filename")
'
'       Just throws a standard error that should be trapped in a try/catch block
'
' Properties:
'         ElapsedTimeInMilliSeconds : total time for the download to take.
'           TransferRate : average transfer rate during download
'           UserCancelled : boolean indicating if user cancelled download (they can do this
'             at any time by calling the CancelDownload() method).
'
' Events:
'           DownloadInitialized
'           DownloadProgress
'           DownloadComplete
'
' History:
'         12 Dec 2006 - Created
' *************************************************************************************************

Namespace Client.Common


        ''' <summary>
        ''' Wraps one HTTP download at a time. Per-download state lives in instance fields that each
        ''' call to the main DownloadFile resets, so one instance must not run two downloads at
        ''' once. Events are raised synchronously from the read loop, on the calling thread.
        ''' </summary>
        Public Class DownloadHelper

            ' *********************************************************************************
            '   Private variables
            ' *********************************************************************************

            Private m_blnCancel As Boolean
            Private m_ServerAddress As String
            Private m_LocalDirectory As String
            Private m_BufferSize As Integer
            Private m_RequestMethod As String
            Private m_Timeout As Integer
            Private m_OverwriteIfExists As Boolean

            Private m_ProxyAddress As String
            Private m_ProxyPort As Integer
            Private m_ProxyName As String
            Private m_ProxyPass As String
            Private m_ProxyBypassForLocal As Boolean
            Private m_ProxyBypassList() As String

            Private m_TransferRate As Double
            Private m_ElapsedTimeInMilliSeconds As Double
            Private m_ProxySetting As ProxySetting

            Private m_proxy As WebProxy ' Local variable for the System.Net.WebProxy class
            Private m_timerStart As DateTime

            ' *********************************************************************************
            '   Events / Enumerations
            ' *********************************************************************************

            ' Proxy Types
            Enum ProxySetting
                None
                SystemDefault
                Manual
            End Enum

            ' Download Complete handler
            Event DownloadComplete(ByVal successful As Boolean, ByVal cancelled As Boolean)
            ''' <summary>
            ''' lngMin is always 0. lngMax is the Content-Length, or -1 when the server sent none,
            ''' and lngBytesLeft is then -1 too. dblSecondsLeft is -1 during the first 3 seconds.
            ''' </summary>
            Event DownloadProgress(ByVal lngMin As Long, ByVal lngMax As Long, ByVal lngValue As Long, ByVal lngBytesLeft As Long, ByVal dblBytesPerSecond As Double, ByVal dblSecondsLeft As Double)
            Event DownloadInitialized()

            ' *********************************************************************************
            '   Constructors
            ' *********************************************************************************

            Public Sub New(Optional ByVal strServerAddress As String = "", Optional ByVal strLocalDirectory As String = "C:\", Optional ByVal strProxyAddress As String = "", Optional ByVal intProxyPort As Integer = 80, Optional ByVal strProxyName As String = "", Optional ByVal strProxyPassword As String = "", Optional ByVal blnBypassProxyForLocal As Boolean = True)

                m_ServerAddress = Trim(strServerAddress)
                m_LocalDirectory = Trim(strLocalDirectory)

                ' Set up proxy parameters
                m_ProxyAddress = Trim(strProxyAddress)
                m_ProxyPort = intProxyPort
                m_ProxyName = Trim(strProxyName)
                m_ProxyPass = Trim(strProxyPassword)
                m_ProxyBypassForLocal = blnBypassProxyForLocal

                ' Set up default internal properties
                m_BufferSize = 4096
                m_OverwriteIfExists = True
                m_RequestMethod = "GET" ' Download happens with a get, basically from a browser
                m_Timeout = 100000
                m_TransferRate = -1

                ' Clean up whatever was passed in to make sure it will work
                If m_LocalDirectory <> "" Then
                    ' The local directory always ends in a backslash so a file name can be
                    ' appended directly, e.g. "C:/Temp" becomes "C:\Temp\".
                    m_LocalDirectory = Replace(m_LocalDirectory, "/", "\")
                    If Right(m_LocalDirectory, 1) <> "\" Then
                        m_LocalDirectory = m_LocalDirectory & "\"
                    End If
                End If

                If m_ServerAddress <> "" Then
                    m_ServerAddress = Replace(m_ServerAddress, "\", "/")
                    If Right(m_ServerAddress, 1) <> "/" Then
                        m_ServerAddress = m_ServerAddress & "/"
                    End If
                    If InStr(m_ServerAddress, "://") < 1 Then
                        m_ServerAddress = "http://" & m_ServerAddress
                    End If
                End If

                ' No trailing slash is added here because ":" and the port are appended to this
                ' address when the proxy is built.
                If m_ProxyAddress <> "" Then
                    m_ProxyAddress = Replace(m_ProxyAddress, "\", "/")
                    If InStr(m_ProxyAddress, "://") < 1 Then
                        m_ProxyAddress = "http://" & m_ProxyAddress
                    End If
                End If

            End Sub


            ' *********************************************************************************
            '   Events and event handling / delegates
            ' *********************************************************************************

            ' ------------------------------------------------------------------------------
            ' Handles a download progress event, with some basic parsing happening here
            ' ------------------------------------------------------------------------------
            Private Sub OnDownloadProgress(ByVal currentTime As DateTime)
                ' Runs after every chunk. Nothing is raised while no time has elapsed, which keeps
                ' the divisions by TotalSeconds below off zero.
                Dim ts As TimeSpan = currentTime.Subtract(m_timerStart)
                If ts.TotalMilliseconds > 0 Then

                    ' Calculate bytes left
                    Dim bytesLeft As Long
                    ' -1 means the size is unknown, and that propagates to the bytes-left figure.
                    If _totalBytes <> -1 Then
                        bytesLeft = (_totalBytes - _totalBytesRead)
                    Else
                        bytesLeft = -1
                    End If

                    ' Get transfer rate
                    Dim currentTransferRate As Long = CLng(_totalBytesRead / ts.TotalSeconds)
                    ' Samples from the first 200 ms are skipped because the very short elapsed
                    ' time makes them erratic.
                    If ts.TotalMilliseconds > 200 Then
                        _transferRateList.Add(currentTransferRate)
                    End If

                    ' Get average for the transfer rate
                    Dim averageTransRate As Long
                    ' Before 500 ms the list may be empty or too short to average, so the direct
                    ' figure is used.
                    If ts.TotalMilliseconds > 500 Then
                        averageTransRate = GetAverageTransferRate()
                    Else
                        averageTransRate = CLng(_totalBytesRead / ts.TotalSeconds)
                    End If

                    ' Calculate estimated time left
                    Dim estTimeLeft As Long
                    ' Total bytes over the rate gives the whole duration, and the time already
                    ' spent is subtracted from it. For example, 10,000,000 bytes at 500,000 B/s is
                    ' 20 s; with 4 s elapsed this gives 16. An overshoot is clamped to 0. An unknown
                    ' size leaves the time unknown too.
                    If ts.TotalMilliseconds > 3000 And _totalBytes <> -1 Then
                        estTimeLeft = CLng(_totalBytes / averageTransRate - ts.TotalSeconds)
                        If estTimeLeft < 0 Then estTimeLeft = 0
                    Else
                        estTimeLeft = -1
                    End If

                    ' Raise event for progress bar
                    RaiseEvent DownloadProgress(0, _totalBytes, _totalBytesRead, bytesLeft, averageTransRate, estTimeLeft)

                End If
            End Sub

            ''' <summary>
            ''' Moving average of the newest samples. The window shrinks as the download nears its
            ''' end, so the estimate reacts faster there. With a range of 200 and 25% read it keeps
            ''' round(150)+1 = 151 samples; at 100% it keeps 1; with an unknown size it keeps 201.
            ''' The oldest samples are dropped from the front.
            ''' </summary>
            Private Function GetAverageTransferRate() As Long
                Dim sampSize As Integer
                If _totalBytes > 0 Then
                    sampSize = CInt(Math.Round(_sampleTransferRange * (1 - (_totalBytesRead / _totalBytes))) + 1)
                Else
                    sampSize = _sampleTransferRange + 1
                End If
                If _transferRateList.Count > sampSize Then
                    _transferRateList.RemoveRange(0, _transferRateList.Count - sampSize)
                End If
                Dim lng As Long
                Dim lngTotal As Long
                For Each lng In _transferRateList
                    lngTotal += lng
                Next
                ' Called only after 500 ms, when the sample that OnDownloadProgress has just added
                ' guarantees Count is at least 1.
                Return CLng(lngTotal / _transferRateList.Count)
            End Function


            ' *********************************************************************************
            '   Properties
            ' *********************************************************************************

            Public Property Proxy() As WebProxy
                Get
                    Return m_proxy
                End Get
                Set(ByVal Value As WebProxy)
                    m_proxy = Value
                End Set
            End Property


            Public ReadOnly Property ElapsedTimeInMilliSeconds() As Double
                Get
                    Return m_ElapsedTimeInMilliSeconds
                End Get
            End Property


            Public ReadOnly Property TransferRate() As Double
                Get
                    Return m_TransferRate
                End Get
            End Property

            Public ReadOnly Property UserCancelled() As Boolean
                Get
                    Return m_blnCancel
                End Get
            End Property


            ''' <summary>
            ''' Defaults to None, which leaves the request's proxy exactly as WebRequest.Create set
            ''' it.
            ''' </summary>
            Public Property ProxyType() As ProxySetting
                Get
                    Return m_ProxySetting
                End Get
                Set(ByVal Value As ProxySetting)
                    m_ProxySetting = Value
                End Set
            End Property

            ''' <summary>
            ''' The setter repeats the constructor's normalization but does not trim; DownloadFile
            ''' trims later.
            ''' </summary>
            Public Property RemoteDirectoryPath() As String
                Get
                    Return m_ServerAddress
                End Get
                Set(ByVal Value As String)
                    m_ServerAddress = Value
                    If m_ServerAddress <> "" Then
                        m_ServerAddress = Replace(m_ServerAddress, "\", "/")
                        If Right(m_ServerAddress, 1) <> "/" Then
                            m_ServerAddress = m_ServerAddress & "/"
                        End If
                        If InStr(m_ServerAddress, "://") < 1 Then
                            m_ServerAddress = "http://" & m_ServerAddress
                        End If
                    End If
                End Set
            End Property

            Public Property LocalDirectoryPath() As String
                Get
                    Return m_LocalDirectory
                End Get
                Set(ByVal Value As String)
                    m_LocalDirectory = Value
                    If m_LocalDirectory <> "" Then
                        m_LocalDirectory = Replace(m_LocalDirectory, "/", "\")
                        If Right(m_LocalDirectory, 1) <> "\" Then
                            m_LocalDirectory = m_LocalDirectory & "\"
                        End If
                    End If
                End Set
            End Property

            ' Gets/sets how many bytes will be moved in each read
            Public Property BufferSize() As Integer
                Get
                    Return m_BufferSize
                End Get
                Set(ByVal Value As Integer)
                    ' Zero or negative sizes become 1 byte per read rather than failing.
                    If Value > 0 Then
                        m_BufferSize = Value
                    Else
                        m_BufferSize = 1
                    End If
                End Set
            End Property

            ' Gets/sets whether Files will be overwritten on the local disk during download.
            Public Property OverwriteIfFilesExist() As Boolean
                Get
                    Return m_OverwriteIfExists
                End Get
                Set(ByVal Value As Boolean)
                    m_OverwriteIfExists = Value
                End Set
            End Property

            ' Gets/sets the HTTP method to use for the download.
            Public Property RequestMethod() As String
                Get
                    Return m_RequestMethod
                End Get
                Set(ByVal Value As String)
                    m_RequestMethod = Value
                End Set
            End Property

            ' Gets/sets the timeout (in milliseconds) before the download attempt will expire.
            Public Property TimeOut() As Integer
                Get
                    Return m_Timeout
                End Get
                Set(ByVal Value As Integer)
                    ' Zero or negative values become 1 ms; the value goes straight to
                    ' HttpWebRequest.Timeout.
                    If Value > 0 Then
                        m_Timeout = Value
                    Else
                        m_Timeout = 1
                    End If
                End Set
            End Property

            ' Gets/sets the URL to the proxy server address
            Public Property ProxyAddress() As String
                Get
                    Return m_ProxyAddress
                End Get
                Set(ByVal Value As String)
                    m_ProxyAddress = Value
                    If m_ProxyAddress <> "" Then
                        m_ProxyAddress = Replace(m_ProxyAddress, "\", "/")
                        If InStr(m_ProxyAddress, "://") < 1 Then
                            m_ProxyAddress = "http://" & m_ProxyAddress
                        End If
                    End If
                End Set
            End Property

            ' Gets/sets the port to use when accessing the proxy server
            Public Property ProxyPort() As Integer
                Get
                    Return m_ProxyPort
                End Get
                Set(ByVal Value As Integer)
                    ' Negative ports fall back to 80; 0 is accepted as given.
                    If Value >= 0 Then
                        m_ProxyPort = Value
                    Else
                        m_ProxyPort = 80
                    End If
                End Set
            End Property

            ' Gets/sets the user name to use to access the proxy server.
            Public Property ProxyName() As String
                Get
                    Return m_ProxyName
                End Get
                Set(ByVal Value As String)
                    m_ProxyName = Value
                End Set
            End Property

            ' Gets/sets the password to use to access the proxy server.
            Public Property ProxyPassword() As String
                Get
                    Return m_ProxyPass
                End Get
                Set(ByVal Value As String)
                    m_ProxyPass = Value
                End Set
            End Property

            ' Gets/sets whether to use the proxy server for the download if the target of the download is on the local network.
            Public Property ProxyBypassForLocal() As Boolean
                Get
                    Return m_ProxyBypassForLocal
                End Get
                Set(ByVal Value As Boolean)
                    m_ProxyBypassForLocal = Value
                End Set
            End Property


            ' *********************************************************************************
            '   Public functions and methods
            ' *********************************************************************************

            ' ------------------------------------------------------------------------------
            ' Cancels an in-progress download
            ' ------------------------------------------------------------------------------
            Public Sub CancelDownload()
                ' The flag is checked only between chunks, so cancelling takes effect after the
                ' current Read returns. The read loop never pumps messages itself, so a UI cancel
                ' button only gets handled while something such as a progress handler lets
                ' messages through.
                m_blnCancel = True
                System.Windows.Forms.Application.DoEvents()
            End Sub

            ' ------------------------------------------------------------------------------
            ' Overload for the function below, just for convenience.
            ' ------------------------------------------------------------------------------
            Public Overloads Function DownloadFile(ByVal strLocalFilePath As String, ByVal strRemoteFilePath As String, ByVal blnOverwriteIfExists As Boolean _
                                                , Optional ByVal intTimeOut As Integer = 100000 _
                                                , Optional ByRef Return_ErrNum As Integer = 0 _
                                                , Optional ByRef Return_ErrSrc As String = "" _
                                                , Optional ByRef Return_ErrDesc As String = "") As Boolean
                ' These assignments persist on the instance and apply to later downloads too. This
                ' path skips the clamping done by TimeOut.
                m_OverwriteIfExists = blnOverwriteIfExists
                m_Timeout = intTimeOut
                Return DownloadFile(strLocalFilePath, strRemoteFilePath, "", "", Return_ErrNum, Return_ErrSrc, Return_ErrDesc)
            End Function

            ' ------------------------------------------------------------------------------
            ' Overload for the function below, just for convenience.
            ' ------------------------------------------------------------------------------
            Public Overloads Function DownloadFile(ByVal strLocalFilePath As String, ByVal strRemoteFilePath As String _
                                                , Optional ByRef Return_ErrNum As Integer = 0 _
                                                , Optional ByRef Return_ErrSrc As String = "" _
                                                , Optional ByRef Return_ErrDesc As String = "") As Boolean
                ' Downloads without page credentials.
                Return DownloadFile(strLocalFilePath, strRemoteFilePath, "", "", Return_ErrNum, Return_ErrSrc, Return_ErrDesc)
            End Function


            ' ------------------------------------------------------------------------------
            ' Overload for the function below, just for convenience.
            ' ------------------------------------------------------------------------------
            Public Overloads Function DownloadFile(ByVal strLocalFilePath As String, ByVal strRemoteFilePath As String, ByVal strPageAuthName As String, ByVal strPageAuthPassword As String _
                                                , Optional ByRef Return_ErrNum As Integer = 0 _
                                                , Optional ByRef Return_ErrSrc As String = "" _
                                                , Optional ByRef Return_ErrDesc As String = "") As Boolean

                Dim strLocalFileName As String
                Dim strLocalPath As String
                Dim strRemoteFileName As String
                Dim strRemotePath As String

                Return_ErrNum = 0
                Return_ErrSrc = ""
                Return_ErrDesc = ""

                ' Desired Local filename and path
                strLocalFilePath = Trim(Replace(strLocalFilePath, "/", "\"))
                ' Everything after the last backslash is the file name: "C:\dl\setup.exe" gives
                ' "setup.exe" and "C:\dl\". With no backslash, the whole string is the name and
                ' the path is "".
                strLocalFileName = Right(strLocalFilePath, Len(strLocalFilePath) - InStrRev(strLocalFilePath, "\"))
                strLocalPath = Left(strLocalFilePath, Len(strLocalFilePath) - Len(strLocalFileName))

                ' Exact remote filename and path to overwrite to... note that this is as it
                ' currently exists on the server, we don't care about the 'new' filename yet
                strRemoteFilePath = Trim(Replace(strRemoteFilePath, "\", "/"))
                strRemoteFileName = Right(strRemoteFilePath, Len(strRemoteFilePath) - InStrRev(strRemoteFilePath, "/"))
                strRemotePath = Left(strRemoteFilePath, Len(strRemoteFilePath) - Len(strRemoteFileName))

                ' Set the working path, server and local directories to be the same
                m_ServerAddress = strRemotePath
                m_LocalDirectory = strLocalPath

                ' If the remote and local filenames are the same ((99.9% sure they must be,
                ' if we want to guarantee the server file is not renamed or overwritten with junk)
                ' then just fire the overloaded version. Without overwriting, a file that already has
                ' the local name stays, as one with the remote name does below.
                If Not m_OverwriteIfExists And UCase(strLocalFileName) <> UCase(strRemoteFileName) And System.IO.File.Exists(strLocalPath & strLocalFileName) Then
                    Err.Raise(58, "DownloadHelper >> DownloadFile", "File already exists")
                End If
                DownloadFile = DownloadFile(strRemoteFileName, strPageAuthName, strPageAuthPassword, Return_ErrNum, Return_ErrSrc, Return_ErrDesc)

                ' Ok, now if the names weren't the same, force it to be
                If UCase(strLocalFileName) <> UCase(strRemoteFileName) Then

                    ' Delete the file if it's already there
                    If System.IO.File.Exists(strLocalPath & strLocalFileName) Then
                        ' File.Move throws when the destination exists, so the old file is removed
                        ' first.
                        System.IO.File.Delete(strLocalPath & strLocalFileName)
                    End If

                    ' Move the downloaded file to the new name
                    System.IO.File.Move(strLocalPath & strRemoteFileName, strLocalPath & strLocalFileName)
                End If

            End Function

            ''' <summary>
            ''' Per-download state shared with OnDownloadProgress and reset at the start of every
            ''' download. _sampleTransferRange caps the averaging window at 201 samples.
            ''' </summary>
            Private _totalBytes As Long = 0
            Private _totalBytesRead As Long = 0
            Private _transferRateList As ArrayList
            Private _sampleTransferRange As Integer = 200

            ' ------------------------------------------------------------------------------
            ' Actual Doanloading function. This is the one that does all the real work.
            ' ------------------------------------------------------------------------------
            Public Overloads Function DownloadFile(ByVal strFileName As String, ByVal strPageAuthName As String, ByVal strPageAuthPassword As String _
                                           , Optional ByRef Return_ErrNum As Integer = 0 _
                                                , Optional ByRef Return_ErrSrc As String = "" _
                                                , Optional ByRef Return_ErrDesc As String = "" _
                                                , Optional ByRef strRenameTo As String = "") As Boolean


                ' *********************************************************************************
                '   Setup variables
                ' *********************************************************************************

                ' General Variables
                Dim bytesIn(m_BufferSize) As Byte
                Dim remoteSource As String
                Dim localTarget As String

                ' File updates
                Dim remoteFile As HttpWebRequest
                Dim remoteStream As Stream
                Dim localFile As FileStream


                ' *********************************************************************************
                '   Initialize
                ' *********************************************************************************

                ' Inspect parameters
                Return_ErrNum = 0
                Return_ErrSrc = ""
                Return_ErrDesc = ""
                ' Reset per call, so a cancel left over from an earlier download does not stop
                ' this one. A cancel made before this call is discarded.
                m_blnCancel = False
                m_TransferRate = -1
                m_ElapsedTimeInMilliSeconds = -1
                ' A fresh list keeps rates from a previous download out of the average.
                _transferRateList = New ArrayList
                _totalBytesRead = 0
                _totalBytes = 0


                ' *********************************************************************************
                '   Initial setup
                ' *********************************************************************************

                ' General setup
                strFileName = Trim(strFileName)
                m_ServerAddress = Trim(m_ServerAddress)
                m_LocalDirectory = Trim(m_LocalDirectory)


                ' *********************************************************************************
                '   Sanity checks
                ' *********************************************************************************


                ' Error checking
                If m_ServerAddress = "" Then
                    ' Err.Raise throws, so these checks abort before anything touches the disk or
                    ' network.
                    Err.Raise(-1, "DownloadHelper >> DownloadFile", "No server address specified to download from")
                ElseIf strFileName = "" Then
                    Err.Raise(-1, "DownloadHelper >> DownloadFile", "No file specified to download")
                ElseIf m_LocalDirectory = "" Then
                    Err.Raise(-1, "DownloadHelper >> DownloadFile", "No local path specified to save to")
                End If

                ' Set up paths
                m_ServerAddress = Replace(m_ServerAddress, "\", "/")
                If Right(m_ServerAddress, 1) <> "/" Then
                    m_ServerAddress = m_ServerAddress & "/"
                End If

                m_LocalDirectory = Replace(m_LocalDirectory, "/", "\")
                If Right(m_LocalDirectory, 1) <> "\" Then
                    m_LocalDirectory = m_LocalDirectory & "\"
                End If

                ' Set up remote and local filenames
                If Left(strFileName, 1) = "\" Or Left(strFileName, 1) = "/" Then
                    strFileName = Right(strFileName, Len(strFileName) - 1)
                End If


                ' *********************************************************************************
                '   Setup file paths and such
                ' *********************************************************************************

                ' Setup remote and local paths and filenames
                remoteSource = m_ServerAddress & strFileName
                ' strRenameTo changes only the local name; the remote name is always strFileName.
                If strRenameTo <> String.Empty Then
                    localTarget = m_LocalDirectory & strRenameTo
                Else
                    localTarget = m_LocalDirectory & strFileName
                End If

                ' Make local dir if it doesn't exist
                If Not System.IO.Directory.Exists(m_LocalDirectory) Then
                    System.IO.Directory.CreateDirectory(m_LocalDirectory)
                End If

                ' Check if file exists on disk
                If (m_OverwriteIfExists = False) And System.IO.File.Exists(localTarget) Then
                    Err.Raise(58, "DownloadHelper >> DownloadFile", "File already exists")
                ElseIf System.IO.File.Exists(localTarget) Then
                    ' Deleting first matters because the stream below uses OpenOrCreate, which
                    ' would not truncate a longer existing file. The old file is gone even if the
                    ' download then fails.
                    System.IO.File.Delete(localTarget)
                End If


                ' *********************************************************************************
                '   Setup proxy settings, RequestMethod, Timeout, and retreive
                '   the file size as far as the server knows
                ' *********************************************************************************

                ' Setup proxy settings
                remoteFile = CType(System.Net.WebRequest.Create(remoteSource), HttpWebRequest)
                remoteFile.Method = m_RequestMethod
                remoteFile.Timeout = m_Timeout
                ' Setup caching options and proxy servers and such, such as Allow caching = no
                remoteFile.Headers.Add("Pragma", "no-cache")
                remoteFile.Headers.Add("Cache-Control", "no-cache, no-store, max-age=0")
                remoteFile.Headers.Add("Expires", "Mon, 26 Jul 1997 05:00:00 GMT")

                ' Handle proxy settings
                Dim manualProxy As WebProxy
                ' These settings are consulted only while the Proxy property is Nothing.
                If m_proxy Is Nothing Then
                    Select Case m_ProxySetting
                        Case ProxySetting.None

                        Case ProxySetting.Manual
                            If m_ProxyAddress <> "" Then
                                manualProxy = New Net.WebProxy(m_ProxyAddress & ":" & m_ProxyPort.ToString(), m_ProxyBypassForLocal)
                                ' Without a name or password, requests through the proxy carry no
                                ' proxy credentials.
                                If (m_ProxyName <> "") Or (m_ProxyPass <> "") Then
                                    manualProxy.Credentials = New NetworkCredential(m_ProxyName, m_ProxyPass)
                                End If
                                remoteFile.Proxy = manualProxy
                            End If

                        Case ProxySetting.SystemDefault
                            ' Otherwise its assumed the proxy needs the system credentials.
                            ' Use default proxy... note that the above initializes the whole thing,
                            ' so we don't need to set it up, we just have to tell it to get and use
                            ' the defaults if the system/IWA credentials are required to access the web page.
                            remoteFile.Proxy = Net.WebProxy.GetDefaultProxy()
                    End Select
                End If

                ' If a user name or password was supplied for the remote resource, use it
                ' as basic credentials for the request
                If (strPageAuthName <> "") Or (strPageAuthPassword <> "") Then
                    remoteFile.Credentials = New Net.NetworkCredential(strPageAuthName, strPageAuthPassword)
                End If

                ' Get the size of the file
                Dim uResponse As System.Net.WebResponse = remoteFile.GetResponse()
                Dim ul As String = Trim(uResponse.Headers("Content-Length"))
                ' A missing or non-numeric length is stored as -1, which the progress code treats
                ' as unknown size.
                If ul <> "" And IsNumeric(ul) Then
                    _totalBytes = CLng(ul)
                Else
                    _totalBytes = -1
                End If
                RaiseEvent DownloadInitialized()


                ' *********************************************************************************
                '   Create filestreams and download the file - finally! :-)
                ' *********************************************************************************

                remoteStream = uResponse.GetResponseStream()
                ' FileShare.None keeps other processes from opening the file while it is written.
                localFile = New System.IO.FileStream(localTarget, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write, System.IO.FileShare.None)


                ' The clock starts after the response arrives, so connection setup is not counted
                ' in the rates.
                m_timerStart = Now


                Try
                    Do While Not m_blnCancel

                        ' Read the next chunk of file from the buffer
                        Dim iCount As Integer = remoteStream.Read(bytesIn, 0, m_BufferSize)

                        ' No more? DL is done!
                        If iCount <= 0 Then Exit Do

                        ' Add amount transfered in this block to the transfer count
                        _totalBytesRead += iCount

                        ' Write the data to the file
                        localFile.Write(bytesIn, 0, iCount)

                        ' Raise event for progressbar updating
                        OnDownloadProgress(Now)

                    Loop
                Catch
                    ' A failed read or write closes both streams, so the local file is not left
                    ' locked.
                    remoteStream.Close()
                    localFile.Close()
                    Throw
                End Try

                ' *********************************************************************************
                '   Close all objects and return to base
                ' *********************************************************************************

                m_ElapsedTimeInMilliSeconds = Now.Subtract(m_timerStart).TotalMilliseconds
                m_TransferRate = _totalBytesRead / (m_ElapsedTimeInMilliSeconds / 1000)

                ' Close the file streams once we're done
                remoteStream.Close()
                remoteStream = Nothing
                localFile.Flush()
                localFile.Close()
                localFile = Nothing

                ' If it wasn't cancelled, adjust the file dates to match up with the source file dates
                If m_blnCancel = False And uResponse.Headers("Last-Modified") <> "" Then
                    ' Copies the server's modification time onto the local file, and only for
                    ' completed downloads that the server dates.
                    System.IO.File.SetLastWriteTime(localTarget, CDate(uResponse.Headers("Last-Modified")))
                End If

                ' clean up remainng variables
                uResponse.Close()
                uResponse = Nothing


                ' *********************************************************************************
                '   Raise events and return out
                ' *********************************************************************************

                ' Prepare for the new transfer
                If m_blnCancel Then
                    ' A cancelled download is reported through the outputs and the return value,
                    ' not an exception. The partial file stays at localTarget.
                    Return_ErrNum = -1
                    Return_ErrSrc = "DownloadHelper"
                    Return_ErrDesc = "Operation cancelled by user."
                    Err.Clear()
                    ' Raise the download complete event
                    RaiseEvent DownloadComplete(False, True)
                Else
                    ' Raise the download complete event
                    RaiseEvent DownloadComplete(True, False)
                End If

                ' Indicate whether the Files were successfully transferred
                Return Not (m_blnCancel)

            End Function

        End Class

End Namespace
