' Holds process-wide settings as shared members: a fixed application name, the folder of the
' running assembly, and a web proxy built from registry values under LocalMachine SOFTWARE plus
' that name. The Proxy property builds the proxy on first access and keeps it in a shared field.
' The private constructor stops instances from being created.
Imports Microsoft.Win32
Imports System.Net
Imports System.IO
Imports System.Reflection

Namespace Client.Common
Public Class GlobalSettings

    Private Shared _proxy As WebProxy
    Private Shared ReadOnly _applicationName As String = "BelsaVio"
    ''' <summary>
    ''' Directory of the executing assembly's file, computed once when the type is first
    ''' initialised.
    ''' </summary>
    Private Shared ReadOnly _applicationPath As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location)


    'Define the constructor for GlobalSettings
    Private Sub New()

    End Sub

#Region " Properties "
    Public Shared ReadOnly Property ApplicationName() As String
        Get
            Return _applicationName
        End Get
    End Property

    Public Shared ReadOnly Property ApplicationPath() As String
        Get
            Return _applicationPath
        End Get
    End Property

    Public Shared ReadOnly Property Proxy() As WebProxy
        Get
            ' Only a non-Nothing proxy is cached, so when no proxy is configured the registry is
            ' read again on every access.
            If _proxy Is Nothing Then _proxy = GetApplicationProxy()
            Return _proxy
        End Get
    End Property
#End Region

#Region " Functions "
    Private Shared Function GetApplicationProxy() As WebProxy
        ' The key is opened read-only, and Using disposes it even on the early Returns below. A
        ' missing key falls through to return Nothing.
        Using oRegKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\" & _applicationName, False)
            If Not oRegKey Is Nothing Then
                'Grab the proxy type
                Dim sProxyType As String = CType(oRegKey.GetValue("ProxyType", String.Empty), String).ToUpper

                'Switch on the proxy type
                Select Case sProxyType
                    Case "SYSTEMDEFAULT"
                        Return WebProxy.GetDefaultProxy
                    Case "MANUAL"
                        ' CType turns a string port such as "8080" into 8080. If the ProxyPort
                        ' value is absent, the empty-string default makes the conversion throw
                        ' InvalidCastException.
                        Dim oProxy As New WebProxy(CType(oRegKey.GetValue("ProxyServer", String.Empty), String), _
                            CType(oRegKey.GetValue("ProxyPort", String.Empty), Integer))
                        ' When this value is absent the default is False, so no credentials are
                        ' attached.
                        Dim bProxyAuthentication As Boolean = CType(oRegKey.GetValue("ProxyCredentialsRequired", False), Boolean)
                        If bProxyAuthentication Then
                            'Define credentials
                            Dim oProxyCredentials As New NetworkCredential( _
                                CType(oRegKey.GetValue("ProxyUser", String.Empty), String), _
                                CType(oRegKey.GetValue("ProxyPassword", String.Empty), String))
                            oProxy.Credentials = oProxyCredentials
                        End If
                        Return oProxy
                    Case "NONE"
                        'No proxy required
                        Return Nothing
                    ' An empty or unrecognised ProxyType is handled like NONE.
                    Case Else
                    Return Nothing
                End Select
            End If
        End Using
        'No proxy details available - return nothing
        Return Nothing
    End Function

    'Get a setting from the registry
    Private Shared Function GetSettingFromRegistry() As String
        Dim oRegKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\" & _applicationName, False)
        Dim sProxyType As String = CType(oRegKey.GetValue("ProxyType", String.Empty), String)

    End Function
#End Region
End Class
End Namespace
