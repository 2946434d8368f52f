' Stand-in for Windows Script Host (IWshRuntimeLibrary), which this machine does not have: only the
' members that the program calls. A shortcut is saved as a small text file that lists its settings,
' in place of a Windows .lnk file.
Imports System.IO

Namespace Global.IWshRuntimeLibrary

    Public Interface IDriveCollection
    End Interface

    Public Interface Drives
    End Interface

    Public Class WshShellClass
        Public Function CreateShortcut(ByVal PathLink As String) As WshShortcut
            Return New WshShortcut(PathLink)
        End Function
    End Class

    Public Class WshShortcut
        Private ReadOnly _pathLink As String
        Public TargetPath, Description, WorkingDirectory As String
        Public WindowStyle As Integer

        Friend Sub New(ByVal pathLink As String)
            _pathLink = pathLink
        End Sub

        Public Sub Save()
            ' The desktop and Quick Launch folders always exist on Windows; here they may not yet.
            Directory.CreateDirectory(Path.GetDirectoryName(_pathLink))
            File.WriteAllLines(_pathLink, New String() {"TargetPath=" & TargetPath, "WindowStyle=" & WindowStyle, _
                "Description=" & Description, "WorkingDirectory=" & WorkingDirectory})
        End Sub
    End Class

End Namespace
