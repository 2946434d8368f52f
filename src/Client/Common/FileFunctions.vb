Imports System.IO
Imports System.Runtime.InteropServices

Namespace Client.Common
Public Class FileFunctions

    ''' <summary>
    ''' Field order must stay as the shell structure lays it out, since it is passed by reference to
    ''' shell32.
    ''' </summary>
    Private Structure SHFILEOPSTRUCT
        Dim hwnd As Integer
        Dim wFunc As Integer
        Dim pFrom As String
        Dim pTo As String
        Dim fFlags As Short
        Dim fAnyOperationsAborted As Boolean
        Dim hNameMappings As Integer
        Dim lpszProgressTitle As String
    End Structure

    ''' <summary>
    ''' The ANSI entry point matches Declare's default ANSI marshalling of the string fields.
    ''' </summary>
    Private Declare Function SHFileOperation Lib "shell32.dll" Alias "SHFileOperationA" (ByRef lpFileOp As SHFILEOPSTRUCT) As Integer

    Private Const FO_DELETE As Short = &H3
    Private Const FOF_ALLOWUNDO As Short = &H40
    Private Const FOF_NOCONFIRMATION As Short = &H10

    ''' <summary>
    ''' Only the outermost call, which passes no list, returns the list; recursive calls fill the
    ''' shared ByRef list and return Nothing. Each folder's files are added before its subfolders'.
    ''' </summary>
    Public Function ListFiles(ByVal sPathToSearch As String, Optional ByRef fList As ArrayList = Nothing) As ArrayList
        Dim fRoot As Boolean = False
        If fList Is Nothing Then
            fList = New ArrayList
            fRoot = True
        End If

        Dim s As String
        For Each s In Directory.GetFiles(sPathToSearch)
            fList.Add(s)
        Next
        For Each s In Directory.GetDirectories(sPathToSearch)
            ListFiles(s, fList)
        Next
        If fRoot Then
            ListFiles = fList
        End If
    End Function

    Private Sub RecursiveDirectoryCopy(ByVal sourceDir As String, _
                ByVal destDir As String, _
                ByVal fRecursive As Boolean, _
                ByVal overWrite As Boolean)

        ' This routine will recursively copy all files and folders from
        ' the sourceDir to the destDir.  Optionally, if fRecursive is
        ' true it will include copies of all subfolders and files.
        If Not sourceDir.EndsWith(Path.DirectorySeparatorChar.ToString) Then sourceDir += Path.DirectorySeparatorChar
        If Not destDir.EndsWith(Path.DirectorySeparatorChar.ToString) Then destDir += Path.DirectorySeparatorChar

        Dim dirDestInfo As DirectoryInfo = New DirectoryInfo(destDir)
        If Not (dirDestInfo.Exists) Then dirDestInfo.Create()
        dirDestInfo = Nothing

        ' Get a list of folders, and recurse too
        If fRecursive Then
            ' Subfolders are copied before this folder's own files.
            For Each sFolder As String In Directory.GetDirectories(sourceDir)
                Dim dirSourceInfo As DirectoryInfo = New DirectoryInfo(sFolder)
                dirDestInfo = New DirectoryInfo(destDir + dirSourceInfo.Name)
                If Not (dirDestInfo.Exists) Then dirDestInfo.Create()
                RecursiveDirectoryCopy(dirSourceInfo.FullName, _
                        dirDestInfo.FullName, fRecursive, overWrite)
                dirSourceInfo = Nothing
                dirDestInfo = Nothing
            Next sFolder
        End If

        ' Copy files
        For Each sFile As String In Directory.GetFiles(sourceDir)
            Dim fi0 As FileInfo = New FileInfo(sFile)
            Dim fi As FileInfo = New FileInfo(Replace(sFile, sourceDir, destDir))
            If Not fi.Exists Then
                fi0.CopyTo(fi.FullName, overWrite)
            Else
                ' An existing file is recopied only when its length differs and overWrite is set;
                ' a file of equal length is always skipped.
                If fi0.Length <> fi.Length AndAlso overWrite <> False Then
                    fi0.CopyTo(fi.FullName, overWrite)
                ElseIf fi0.Length <> fi.Length AndAlso Not overWrite Then
                    'do nothing
                End If
            End If
            fi0 = Nothing
            fi = Nothing
        Next sFile
    End Sub

    Public Function AddPaths(ByVal ParamArray sPaths() As String) As String
        Dim sTemp As String
        ' Joining then collapsing doubled slashes lets parts carry their own slashes: ("C:\a\",
        ' "b") gives "C:\a\\b", then "C:\a\b". The first character is left as it is, so a network
        ' path keeps its leading "\\".
        sTemp = String.Join("\", sPaths)
        Return Left(sTemp, 1) & Mid(sTemp, 2).Replace("\\", "\")
    End Function

    Public Function CreateShortCut(ByVal LocationToCreate As String, _
                                    ByVal ShortcutName As String, _
                                    ByVal TargetPath As String, _
                                    ByVal Description As String, _
                                    ByVal WorkingDirectory As String, _
                                    ByVal WindowStyle As Integer) As Boolean
        Try
            Dim shell As New IWshRuntimeLibrary.WshShellClass()
            ' ".lnk" is appended to ShortcutName, so pass the name without an extension.
            Dim shortCut As IWshRuntimeLibrary.WshShortcut = shell.CreateShortcut(Path.Combine(LocationToCreate, ShortcutName & ".lnk"))
            With shortCut
                .TargetPath = TargetPath
                .WindowStyle = WindowStyle
                .Description = Description
                .WorkingDirectory = WorkingDirectory
                .Save()

            End With
            ' Any failure while creating or saving the shortcut returns False instead of throwing.
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Function ValidatePath(ByVal sPath As String) As Boolean
        Dim BannedLetters() As String = {"/", "\\", "::", "*", "?", """", "<", ">", "|"}
        If sPath.Length = 0 Then
            Return False
        ElseIf Mid(sPath, 2, 2) <> ":\" Then
            Return False
        Else
            For Each Letter As String In BannedLetters
                If InStr(sPath, Letter, CompareMethod.Text) > 0 Then Return False
            Next
            Return True
        End If

    End Function

    Public Function AddSlash(ByVal strPath As String) As String
        ' strPath must not be empty; Substring would throw.
        If strPath.Substring(strPath.Length - 1, 1) = "\" Then
            Return strPath
        Else
            Return strPath & "\"
        End If
    End Function

    ''' <summary>
    ''' Returns False both when the file is read-only-free and when it does not exist, since a
    ''' missing file falls through to the default.
    ''' </summary>
    Public Function IsFileReadOnly(ByVal strFileName As String) As Boolean
        If DoesFileExist(strFileName) Then
            Dim f As FileAttributes = File.GetAttributes(strFileName)
            If ((f And FileAttributes.ReadOnly) = FileAttributes.ReadOnly) Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    Public Function RecycleFile(ByVal strFileName As String) As Boolean
        Dim bProcess As Boolean = False
        ' Return true if file doesn't exist
        ' since value is cool with user.
        If DoesFileExist(strFileName) = False Then
            bProcess = True
            Return bProcess
        End If
        ' Work with the SHFileOperation function,
        '  to send the file to the recycling bin.
        '  The structure to send to is set up here.
        Dim SHFileOp As SHFILEOPSTRUCT

        SHFileOp.wFunc = FO_DELETE
        ' SHFileOperation expects a list ended by two nulls; this Chr(0) plus the terminator added
        ' when marshalling the string make the second one.
        SHFileOp.pFrom = strFileName & Chr(0)
        SHFileOp.pTo = Chr(0)
        ' ALLOWUNDO sends the file to the Recycle Bin instead of erasing it, and NOCONFIRMATION
        ' suppresses the prompt; together &H50.
        SHFileOp.fFlags = FOF_ALLOWUNDO + FOF_NOCONFIRMATION
        SHFileOp.lpszProgressTitle = "Sending " & strFileName & " to " & _
               "the Recycle Bin"
        Try
            ' SHFileOperation returns 0 on success and an error code otherwise.
            bProcess = (SHFileOperation(SHFileOp) = 0)
        Catch ex As Exception
            ' If oops, return false
            bProcess = False
        End Try
        Return bProcess
    End Function

    Public Function IsFileReadable(ByVal strFileName As String) As Boolean
        ' Override default value for function
        Dim bResults As Boolean = False
        Try
            ' FileShare.Read makes the open fail while another process holds the file open for
            ' writing.
            Dim sTmp As New System.IO.FileStream(strFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
            sTmp.Close()
            bResults = True
        Catch ex As Exception
            bResults = False
        End Try
        Return bResults
    End Function

    Public Function IsFileWritable(ByVal strFileName As String) As Boolean
        ' Override default value for function
        Dim bResults As Boolean = False
        Try
            ' OpenOrCreate creates an empty file when none exists, so this check has that side
            ' effect.
            Dim sTmp As New System.IO.FileStream(strFileName, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write, System.IO.FileShare.Write)
            sTmp.Close()
            bResults = True
        Catch ex As Exception
            bResults = False
        End Try
        Return bResults
    End Function

    ''' <summary>
    ''' Returns False when the exclusive open succeeds or fails for any other reason; True only when
    ''' the message says the file is used by another process. The match relies on the English
    ''' message text.
    ''' </summary>
    Public Function IsFileInUse(ByVal strFileName As String) As Boolean
        Dim bResults As Boolean = False
        Dim ErrMessage As String
        Try
            ' OpenOrCreate creates the file if it is missing.
            Dim sTmp As New System.IO.FileStream(strFileName, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write, System.IO.FileShare.None)
            sTmp.Close()
            bResults = False
        Catch ex As Exception
            ErrMessage = ex.Message
            If InStr(ErrMessage, "used by another process") > 0 Then
                bResults = True
            Else
                bResults = False
            End If
        End Try
        Return bResults
    End Function


    Public Function DoesFileExist(ByVal strFileName As String) As Boolean
        ' Override default value for function
        Dim bResults As Boolean = False
        Try

            ' A Nothing argument throws here, is caught, and the function ends with the default
            ' False.
            If strFileName.Length > 0 Then
                If System.IO.File.Exists(strFileName) Then
                    bResults = True
                Else
                    bResults = False
                End If
            Else
                bResults = False
            End If
            Return bResults

        Catch ex As Exception
            bResults = False
        End Try
    End Function

    Public Function FilePathOnly(ByVal strFileName As String) As String
        Dim fTmp As New IO.FileInfo(strFileName)
        ' Returns the folder with a trailing backslash: "C:\a\b.txt" gives "C:\a\".
        Return AddSlash( _
                    fTmp.DirectoryName)
    End Function

    Public Function DoesFolderExist(ByVal strFolderName As String) As Boolean
        ' Override default value for function
        Dim bResults As Boolean = False
        Try
            If strFolderName.Length > 0 Then
                If System.IO.Directory.Exists(strFolderName) Then
                    bResults = True
                Else
                    bResults = False
                End If
            Else
                bResults = False
            End If

            Return bResults

        Catch ex As Exception
            bResults = False
        End Try
    End Function

    Public Function DeleteFile(ByVal strFileName As String) As Boolean
        ' Override default value for function
        Dim bResults As Boolean = False
        If DoesFileExist(strFileName) = True Then
            ' Default value in case problem deleting file.
            Try
                System.IO.File.Delete(strFileName)
                ' Success is confirmed by checking the file is gone, not just by Delete not
                ' throwing.
                If DoesFileExist(strFileName) = False Then
                    ' Voila - done.
                    bResults = True
                End If
            Catch ex As Exception
                bResults = False
            End Try
        Else
            ' Return true if file doesn't exit
            ' since then it's already "deleted".
            bResults = True
        End If
        Return bResults
    End Function

    Public Function CreateFolder(ByVal strFolderName As String) As Boolean
        ' Return true if folder specified exists, and false if not
        ' but was unable to be created.
        Dim bResults As Boolean = False

        ' Check to see if folder already exists first.  If so, then
        ' just return true.
        If DoesFolderExist(strFolderName) = False Then
            Try
                ' CreateDirectory also creates any missing parent folders.
                System.IO.Directory.CreateDirectory(strFolderName)
                bResults = DoesFolderExist(strFolderName)
            Catch ex As Exception
                ' If error, return false.
                bResults = False
            End Try
        Else
            ' If folder already exists, then return true
            bResults = True
        End If
        Return bResults
    End Function

    Public Function DeleteFolder(ByVal strFolderName As String) As Boolean
        ' Override default value for function
        Dim bResults As Boolean = False


        ' Check to see if the folder actually exists.  If not,
        ' then return true.
        If DoesFolderExist(strFolderName) = False Then
            bResults = True
            Return bResults
        Else
            Try
                ' True deletes all contents; without it a non-empty folder throws.
                System.IO.Directory.Delete(strFolderName, True)
                If DoesFolderExist(strFolderName) = False Then
                    bResults = True
                Else
                    bResults = False
                End If
            Catch ex As Exception
                bResults = False
            End Try
        End If
        Return bResults
    End Function

    Public Function FileNameWOutExtension(ByVal strFileName As String) As String
        Dim fTmp As New IO.FileInfo(strFileName)
        Dim sExtension As String = fTmp.Extension
        ' Keeps the full path minus the extension: "C:\a\b.txt" gives "C:\a\b". Relative names are
        ' resolved against the current folder.
        Dim sFileName As String = fTmp.FullName.Substring(0, fTmp.FullName.Length - sExtension.Length)
        Return sFileName
    End Function

    Public Function FileNamePartOnly(ByVal strFileName As String) As String
        Dim fTmp As New IO.FileInfo(strFileName)
        Dim sExtension As String = fTmp.Extension
        Dim sPath As String = fTmp.DirectoryName
        Dim sFileName As String = fTmp.FullName.Substring(0, fTmp.FullName.Length - sExtension.Length)
        ' Drops the folder and its separator: "C:\a\b.txt" gives "b", and "C:\b.txt", whose folder
        ' already ends in one, gives "b" too.
        sFileName = sFileName.Substring(sPath.TrimEnd(Path.DirectorySeparatorChar).Length + 1)
        Return sFileName
    End Function

    Public Function RenameFile(ByVal strOldFileName As String,
                ByVal strNewFileName As String) As Boolean
        ' Default in case error.
        Dim bResults As Boolean = False
        Dim fTmp As New IO.FileInfo(strOldFileName)

        ' Quick check to see if file to be renamed
        ' (strOldFileName) exists.  If not, return
        ' false (failure).
        If DoesFileExist(strOldFileName) = False Then
            Return False
        End If

        ' error trap this.
        Try
            ' MoveTo can also move the file to another folder, and throws if the new name already
            ' exists.
            fTmp.MoveTo(strNewFileName)
            bResults = True
        Catch ex As Exception
            bResults = False
        End Try
        Return bResults
    End Function
    Public Function ChangeFileExtension(ByVal strFileName As String,
             ByVal strNewExtension As String) As String
        ' Default in case error.
        Dim fTmp As New IO.FileInfo(strFileName)
        Dim sTmp As String = ""

        ' Quick check to make sure file exists.
        ' If not, return dud.
        If DoesFileExist(strFileName) = False Then
            Return sTmp
        End If

        sTmp = FileNameWOutExtension(strFileName)

        ' A name ending in dots such as "a..txt" leaves "a." here; trimming avoids a doubled dot
        ' before the new extension.
        Do While sTmp.Substring(sTmp.Length - 1, 1) = "."
            sTmp = sTmp.Substring(0, sTmp.Length - 1)
        Loop

        ' Need to add next line, since extension could already
        ' be entered as "XXX" as well as ".XXX".
        If strNewExtension.Substring(0, 1) = "." Then
            sTmp = sTmp & strNewExtension
        Else
            sTmp &= "." & strNewExtension
        End If

        ' Error trap in case something happens.
        Try
            ' Example: "C:\x\report.txt" with "csv" becomes "C:\x\report.csv".
            fTmp.MoveTo(sTmp)
        Catch ex As Exception
            sTmp = ""
        End Try

        ' An empty string, from a missing file or a failed move, fails this check and returns "".
        If DoesFileExist(sTmp) Then
            Return sTmp
        Else
            Return ""
        End If
    End Function
End Class
End Namespace
