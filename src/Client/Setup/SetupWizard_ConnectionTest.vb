' Runs a one-off internet connection test when the form loads. The caller sets the public proxy
' fields before showing the form, and the load handler copies them into a new download helper. The
' handler then tries to fetch a small test file and reports the outcome through a message box, the
' Failed flag, the error fields and DialogResult. While the file downloads, the helper's progress
' events drive the progress bar. The Cancel button asks for confirmation before it tells the
' helper to stop.
Imports BelsaVio.Client.Common

Namespace Client.Setup
Public Class SetupWizard_ConnectionTest

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' These settings are only read in the load handler, so they must be set before the form is
    ''' shown. Address, port and credentials are passed on only for a manual proxy.
    ''' </summary>
    Public ProxyType As DownloadHelper.ProxySetting
    Public ProxyAddress, ProxyUser, ProxyPassword As String
    Public ProxyPort As Integer

    Dim WithEvents _downloadHelper As DownloadHelper

    Public Failed As Boolean = False
    ''' <summary>
    ''' These are handed to DownloadFile together with sErrSrc and sErrDesc; the form never assigns
    ''' them itself.
    ''' </summary>
    Public iErrNum As Integer
    Public sErrSrc, sErrDesc As String

    Private Sub SetupWizard_ConnectionTest_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Show the window
        Visible = True
        ' Refresh paints the form at once, because the rest of this handler runs the whole test
        ' before Load returns.
        Me.Refresh()

        _downloadHelper = New BelsaVio.Client.Common.DownloadHelper("http://updates.example/client/misc", Environ("TEMP"), "", 80, "", "", True)

        _downloadHelper.ProxyType = ProxyType
        If ProxyType = DownloadHelper.ProxySetting.Manual Then
            _downloadHelper.ProxyAddress = ProxyAddress
            _downloadHelper.ProxyPort = ProxyPort
            ' Credentials are copied only when a user name is given; VB also treats a Nothing name
            ' as equal to String.Empty here.
            If ProxyUser <> String.Empty Then
                _downloadHelper.ProxyName = ProxyUser
                _downloadHelper.ProxyPassword = ProxyPassword
            End If
        End If

        ' DownloadHelper reports a failed download by throwing, which takes the failure branch too.
        Dim blnDownloaded As Boolean = False
        Try
            blnDownloaded = _downloadHelper.DownloadFile("test.txt", String.Empty, String.Empty, iErrNum, sErrSrc, sErrDesc, "")
        Catch ex As Exception
        End Try
        If Not blnDownloaded Then
            ' A failed download has two outcomes: a real failure sets Failed and still closes with
            ' OK, while a user cancel closes with Cancel and leaves Failed unchanged.
            If Not _downloadHelper.UserCancelled Then
                MsgBox("The internet connection test failed. " & _
                       "Please review your internet connection settings and try again.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Internet test completed")

                Failed = True
                DialogResult = DialogResult.OK
            Else
                DialogResult = DialogResult.Cancel
            End If
        Else
            MsgBox("The internet connection test completed successfully!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Internet test completed")
            Failed = False
            DialogResult = DialogResult.OK
        End If

        _downloadHelper = Nothing
    End Sub

    Private Sub _downloadHelper_Progress(ByVal lngMin As Long, ByVal lngMax As Long, ByVal lngValue As Long, ByVal lngBytesLeft As Long, ByVal dblBytesPerSecond As Double, ByVal dblSecondsLeft As Double) Handles _downloadHelper.DownloadProgress
        'Update the progress bar
        With pbDownload
            ' Minimum and Maximum are set before Value because ProgressBar rejects a Value outside
            ' its current range. CInt throws for Long values beyond the Integer range.
            .Minimum = CInt(lngMin)
            .Maximum = CInt(lngMax)
            .Value = CInt(lngValue)
            .Refresh()
        End With
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If MsgBox("Cancelling the internet connection test is not recommended. " & _
                  "Are you sure you wish to cancel?", MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel, "Cancel the test?") = MsgBoxResult.Ok Then

            _downloadHelper.CancelDownload()

            DialogResult = DialogResult.Cancel

        End If
    End Sub
End Class
End Namespace
