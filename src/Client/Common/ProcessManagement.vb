Namespace Client.Common
Public Class ProcessManagement
    ''' <summary>
    ''' Returns the first case-insensitive name match, or Nothing; by default the calling process is
    ''' excluded by Id so it never finds itself.
    ''' </summary>
    Public Shared Function GetFirstProcessByProcessName(ByVal processName As String, Optional ByVal skipThisProcess As Boolean = True) As Process

        Dim oThisProcess As Process = Process.GetCurrentProcess

        For Each oProcess As Process In Process.GetProcesses

            If String.Compare(oProcess.ProcessName, processName, True) = 0 _
                AndAlso ((skipThisProcess And oProcess.Id <> oThisProcess.Id) Or Not skipThisProcess) Then
                Return oProcess
            End If
        Next
        'Nope, we can't see the process - return nothing
        Return Nothing
    End Function

    ''' <summary>
    ''' Stops at the first process that fails to close and returns False; later matches are left
    ''' running.
    ''' </summary>
    Public Shared Function TerminateProcessesByName(ByVal processName As String, ByVal skipCurrentProcess As Boolean) As Boolean
        Dim oThisProcess As Process = Process.GetCurrentProcess
        Dim aProcesses() As Process = Process.GetProcessesByName(processName)

        For i As Integer = 0 To aProcesses.Length - 1
            If (skipCurrentProcess And aProcesses(i).Id <> oThisProcess.Id) _
                 Or Not skipCurrentProcess Then

                If Not TerminateProcess(aProcesses(i).Id) Then Return False
            End If
        Next
        Return True
    End Function

    Public Shared Function TerminateProcess(ByVal processID As Integer) As Boolean
        ' Passes 0 and 1 ask the main window to close, pass 2 kills, pass 3 returns False if the
        ' process still exists; each pass waits one second.
        For i As Integer = 0 To 3
            Try
                Dim oProcess As Process = Process.GetProcessById(processID)
                If i < 2 Then
                    oProcess.CloseMainWindow()
                ElseIf i = 2 Then
                    oProcess.Kill()
                Else
                    Return False
                End If
            Catch ex As System.ComponentModel.Win32Exception
                ' A refused Kill, such as access denied, is judged by the next pass, which returns
                ' False while the process still exists.
            Catch ex As Exception
                ' Any other exception, including GetProcessById failing once the process has
                ' exited, counts as terminated.
                Return True
            End Try
            System.Threading.Thread.Sleep(1000)
        Next
        Return True
    End Function


End Class
End Namespace
