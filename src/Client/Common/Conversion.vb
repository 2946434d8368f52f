' Static helpers with no shared state that turn web paths into local paths or file names, byte
' counts into unit strings, and durations into English phrases. The seconds overload of
' TimeSpanToString builds a TimeSpan and hands it to the TimeSpan overload, which does the
' formatting.
Imports System

Namespace Client.Common

    Public Class Conversion

#Region "Documentation"

        ' URLToPath: Swap an initial base URL for the base path, and replaces all forward slashes with backslashes.
        ' FileNameFromURL: Returns the part of the URL following the last forward slash.
        ' BytesToReadableString: Converts a number of bytes into a string representing megabytes, etc.
        ' TimeSpanToString: Generates a human readable version of the given TimeSpan or seconds.

#End Region


        Public Shared Function URLToPath(ByVal url As String, ByVal basePath As String, ByVal baseURL As String) As String

            Return url.Replace(baseURL, basePath).Replace("/", "\")

        End Function

        Public Shared Function FileNameFromURL(ByVal url As String) As String

            ' With no slash, LastIndexOf gives -1, so the whole url comes back. A trailing slash
            ' gives an empty string.
            Return url.Substring(url.LastIndexOf("/") + 1)

        End Function

        ''' <summary>
        ''' The thresholds are 1024^3 and 1024^2, and the unit is appended with no space. For
        ''' example, 1536 gives 1.5 in KB, and with two places the result is "1.50KB". Zero or
        ''' negative input gives "0.00Bytes".
        ''' </summary>
        Public Shared Function BytesToReadableString(ByVal bytes As Double, Optional ByVal decimalPlaces As Integer = 2) As String

            ' Declare variables
            Dim value As Double
            Dim units As String
            Dim dp As String

            ' Set the units and value
            If bytes >= 1073741824 Then

                value = bytes / 1024 / 1024 / 1024
                units = "GB"

            ElseIf bytes >= 1048576 Then

                value = bytes / 1024 / 1024
                units = "MB"

            ElseIf bytes >= 1024 Then

                value = bytes / 1024
                units = "KB"

            ElseIf (bytes > 0) And (bytes < 1024) Then

                value = Fix(bytes)
                units = "Bytes"

            Else

                value = 0
                units = "Bytes"

            End If

            ' Format the number 
            dp = "#0"
            If decimalPlaces > 0 Then
                ' Builds "." followed by decimalPlaces zeros, so 2 gives the mask "#0.00". A value
                ' of zero or less keeps "#0", which gives whole numbers.
                dp = dp & ".".PadRight(decimalPlaces + 1, "0"c)
            End If

            ' Return the output with units
            Return Format(value, dp) & units

        End Function


        ''' <summary>
        ''' TimeSpan normalizes the seconds, so 3661 becomes 1 hour, 1 minute and 1 second, which
        ''' formats as "1 hour, 1 minute, and 1 second".
        ''' </summary>
        Public Shared Function TimeSpanToString(ByVal seconds As Int32, Optional ByVal wholeSeconds As Boolean = True) As String

            ' http://www.codeproject.com/KB/vb/Timespan_ToString.aspx

            Return Conversion.TimeSpanToString(New TimeSpan(0, 0, 0, seconds), True)

        End Function


        Public Shared Function TimeSpanToString(ByVal timeSpan As TimeSpan, Optional ByVal wholeSeconds As Boolean = True) As String

            ' http://www.codeproject.com/KB/vb/Timespan_ToString.aspx

            Dim str As String

            ' Intervals array corresponding to duration parts
            Dim intervals(3) As String
            intervals(0) = "day"
            intervals(1) = "hour"
            intervals(2) = "minute"
            intervals(3) = "second"

            ' Collect duration parts into array
            str = ""
            Dim days As Integer = timeSpan.Days
            ' Each unit is read from what is left after taking off the larger units before it.
            Dim hours As Integer = timeSpan.Subtract(New TimeSpan(days, 0, 0, 0)).Hours
            Dim minutes As Integer = timeSpan.Subtract(New TimeSpan(days, hours, 0, 0)).Minutes
            ' IIf evaluates both branches. When wholeSeconds is False, the fractional remainder is
            ' rounded by the Integer conversion instead of truncated.
            Dim seconds As Integer = CType(IIf(wholeSeconds, timeSpan.Subtract(New TimeSpan(days, hours, minutes, 0)).Seconds, timeSpan.Subtract(New TimeSpan(days, hours, minutes, 0)).TotalSeconds), Integer)

            Dim durParts(3) As Integer
            durParts(0) = days
            durParts(1) = hours
            durParts(2) = minutes
            durParts(3) = seconds

            ' Compose readable time string
            For x As Integer = 0 To durParts.Length - 1

                Dim isLast As Boolean = False

                ' Only positive parts are written, except that seconds are written when nothing
                ' came before them, so a zero span gives "0 seconds".
                If (durParts(x) > 0) Or ((x = durParts.GetUpperBound(0)) And (str.Length = 0)) Then

                    If str.Length <> 0 Then
                        str += ", "

                        ' isLast is True when no later part is nonzero, so "and " goes before the
                        ' final written part. For example, 1 day and 5 minutes gives "1 day, and 5
                        ' minutes".
                        If x = durParts.Length - 1 Then
                            isLast = True
                        Else
                            For y As Integer = x + 1 To durParts.Length - 1
                                If durParts(y) <> 0 Then
                                    isLast = False

                                    Exit For
                                Else
                                    isLast = True
                                End If
                            Next
                        End If

                        If isLast Then
                            str &= "and "
                        End If

                    End If

                    ' The "s" is left off only for exactly 1, so zero values read "0 seconds".
                    str &= durParts(x).ToString & " " & intervals(x) & CStr(IIf(durParts(x) = 1, String.Empty, "s"))
                End If

            Next

            Return str

        End Function

    End Class

End Namespace
