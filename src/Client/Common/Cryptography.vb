Imports System

Namespace Client.Common

    Public Class Cryptography

#Region "Documentation"

        ' Provides various hashing algorithms:
        ' CalculateFileMD5: Returns the MD5 hash of the specified file.

#End Region


        ''' <summary>
        ''' Returns the digest as 32 lowercase hex digits without separators; for example, bytes AB
        ''' 01 would appear as "ab01".
        ''' </summary>
        Public Shared Function CalculateFileMD5(ByVal filePath As String) As String

            Dim csp As New System.Security.Cryptography.MD5CryptoServiceProvider
            Dim file As System.IO.FileStream
            Dim hash() As Byte

            ' Open the file
            file = System.IO.File.OpenRead(filePath)

            Try
                ' Caluclate the hash from the file
                hash = csp.ComputeHash(file)
            Finally
                ' Dispose the filestream, also when reading it fails
                file.Close()
            End Try

            Return BitConverter.ToString(hash).Replace("-", String.Empty).ToLower

        End Function

    End Class

End Namespace
