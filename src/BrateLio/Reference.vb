Imports BelsaVio
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Global.BrateLio
    
    ''' <summary>
    ''' Client for a SOAP web service built on SoapHttpClientProtocol. Each remote operation has
    ''' three members: a blocking call, a Begin call that starts it asynchronously, and an End call
    ''' that collects the result. Each one hands an operation name and an argument array to Invoke,
    ''' BeginInvoke or EndInvoke and casts element 0 of the returned array to the declared type. The
    ''' attribute sets the binding name and namespace the service expects.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ClientServicesSoap", [Namespace]:="http://cms.belsavio.com/WebServices/ClientServices")>  _
    Public Class ClientServices
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Four methods name this field in their SoapHeaderAttribute: GetContentList,
        ''' GetSubscriptionRights, GetUserRights and Authenticate. The framework finds the field by
        ''' that name when it serializes those requests, so callers must set it before calling them.
        ''' Renaming the field without changing those attribute strings breaks the header binding.
        ''' </summary>
        Public CredentialSoapHeaderValue As CredentialSoapHeader
        
        Public Sub New()
            MyBase.New
            ' This is the default endpoint. Callers can assign Url before the first call to target
            ' another server, and every later Invoke uses the new value.
            Me.Url = "http://cms.belsavio.com/webservices/clientservices.asmx"
        End Sub
        
        ''' <summary>
        ''' The SOAPAction and the request and response namespaces come from this attribute. With
        ''' Literal use and Bare parameter style, the arguments go directly into the SOAP body
        ''' rather than inside a wrapper element named after the operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cms.belsavio.com/WebServices/ClientServices/GetFileInformation", RequestNamespace:="http://cms.belsavio.com/WebServices/ClientServices", ResponseNamespace:="http://cms.belsavio.com/WebServices/ClientServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetFileInformation() As FileInformation()
            ' Invoke looks up this class's method by the name passed, so the string must match the
            ' method name exactly. New Object(-1) {} is a zero-length array, because an upper
            ' bound of -1 gives no elements, and this operation takes no arguments.
            Dim results() As Object = Me.Invoke("GetFileInformation", New Object(-1) {})
            ' Element 0 holds the deserialized return value. A Nothing result passes through as
            ' Nothing, while a value of another type makes CType throw InvalidCastException.
            Return CType(results(0),FileInformation())
        End Function
        
        ''' <summary>
        ''' Returns at once. The callback runs when the response arrives, and asyncState comes back
        ''' to the caller through IAsyncResult.AsyncState.
        ''' </summary>
        Public Function BeginGetFileInformation(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetFileInformation", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult from the matching BeginGetFileInformation. EndInvoke
        ''' blocks until the call completes and rethrows any fault or transport error raised while
        ''' it ran.
        ''' </summary>
        Public Function EndGetFileInformation(ByVal asyncResult As System.IAsyncResult) As FileInformation()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),FileInformation())
        End Function
        
        ''' <summary>
        ''' Same request and result shape as GetFileInformation, sent to a separate operation. Both
        ''' feed the same FileInformation array type, so callers can handle the two results with the
        ''' same code.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cms.belsavio.com/WebServices/ClientServices/GetBetaFileInformation", RequestNamespace:="http://cms.belsavio.com/WebServices/ClientServices", ResponseNamespace:="http://cms.belsavio.com/WebServices/ClientServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetBetaFileInformation() As FileInformation()
            Dim results() As Object = Me.Invoke("GetBetaFileInformation", New Object(-1) {})
            Return CType(results(0),FileInformation())
        End Function
        
        Public Function BeginGetBetaFileInformation(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetBetaFileInformation", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Pairs only with BeginGetBetaFileInformation. Passing a result from another Begin method
        ''' would cast a different payload.
        ''' </summary>
        Public Function EndGetBetaFileInformation(ByVal asyncResult As System.IAsyncResult) As FileInformation()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),FileInformation())
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cms.belsavio.com/WebServices/ClientServices/ResetDependenciesLists", RequestNamespace:="http://cms.belsavio.com/WebServices/ClientServices", ResponseNamespace:="http://cms.belsavio.com/WebServices/ClientServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Sub ResetDependenciesLists()
            ' The operation returns nothing, so the results array from Invoke is discarded. A
            ' failure still reaches the caller as an exception.
            Me.Invoke("ResetDependenciesLists", New Object(-1) {})
        End Sub
        
        Public Function BeginResetDependenciesLists(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ResetDependenciesLists", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Calling this is the only way an asynchronous caller learns whether the reset failed,
        ''' because EndInvoke is where errors surface.
        ''' </summary>
        Public Sub EndResetDependenciesLists(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cms.belsavio.com/WebServices/ClientServices/ListDependencies", RequestNamespace:="http://cms.belsavio.com/WebServices/ClientServices", ResponseNamespace:="http://cms.belsavio.com/WebServices/ClientServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function ListDependencies(ByVal [internal] As Boolean) As DependencyInfo
            ' Argument order in this array must match the parameter order of ListDependencies. The
            ' brackets around internal only escape the name and do not change it.
            Dim results() As Object = Me.Invoke("ListDependencies", New Object() {[internal]})
            Return CType(results(0),DependencyInfo)
        End Function
        
        Public Function BeginListDependencies(ByVal [internal] As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The Boolean goes first and callback and asyncState follow, matching how BeginInvoke
            ' separates the operation's arguments from the async plumbing.
            Return Me.BeginInvoke("ListDependencies", New Object() {[internal]}, callback, asyncState)
        End Function
        
        Public Function EndListDependencies(ByVal asyncResult As System.IAsyncResult) As DependencyInfo
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),DependencyInfo)
        End Function
        
        ''' <summary>
        ''' The SoapHeaderAttribute makes the request carry whatever CredentialSoapHeaderValue holds
        ''' when the call is made.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("CredentialSoapHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cms.belsavio.com/WebServices/ClientServices/GetContentList", RequestNamespace:="http://cms.belsavio.com/WebServices/ClientServices", ResponseNamespace:="http://cms.belsavio.com/WebServices/ClientServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetContentList() As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetContentList", New Object(-1) {})
            ' The DataSet is rebuilt from the XML in the response, so its tables and columns
            ' depend entirely on what the service sends.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetContentList(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetContentList", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetContentList(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Carries the same credential header as GetContentList and likewise returns a DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("CredentialSoapHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cms.belsavio.com/WebServices/ClientServices/GetSubscriptionRights", RequestNamespace:="http://cms.belsavio.com/WebServices/ClientServices", ResponseNamespace:="http://cms.belsavio.com/WebServices/ClientServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetSubscriptionRights() As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetSubscriptionRights", New Object(-1) {})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetSubscriptionRights(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSubscriptionRights", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetSubscriptionRights(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Also sends the credential header, so changing CredentialSoapHeaderValue between calls
        ''' changes the identity used for each.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("CredentialSoapHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cms.belsavio.com/WebServices/ClientServices/GetUserRights", RequestNamespace:="http://cms.belsavio.com/WebServices/ClientServices", ResponseNamespace:="http://cms.belsavio.com/WebServices/ClientServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetUserRights() As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetUserRights", New Object(-1) {})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetUserRights(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetUserRights", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetUserRights(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' The attribute order differs from the other methods but has no effect, and this call
        ''' sends the credential header too. It returns nothing, so success is known only because
        ''' Invoke raises no exception.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cms.belsavio.com/WebServices/ClientServices/Authenticate", RequestNamespace:="http://cms.belsavio.com/WebServices/ClientServices", ResponseNamespace:="http://cms.belsavio.com/WebServices/ClientServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("CredentialSoapHeaderValue")>  _
        Public Sub Authenticate()
            Me.Invoke("Authenticate", New Object(-1) {})
        End Sub
        
        Public Function BeginAuthenticate(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Authenticate", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Calling this is needed to find out whether authentication succeeded, since a failure is
        ''' raised only here.
        ''' </summary>
        Public Sub EndAuthenticate(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' This operation sends no header, so it works without CredentialSoapHeaderValue being set.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cms.belsavio.com/WebServices/ClientServices/About", RequestNamespace:="http://cms.belsavio.com/WebServices/ClientServices", ResponseNamespace:="http://cms.belsavio.com/WebServices/ClientServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function About() As String
            Dim results() As Object = Me.Invoke("About", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginAbout(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("About", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndAbout(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
    End Class
    
    ''' <summary>
    ''' The header element is written in the service namespace. IsNullable false means the element
    ''' is never emitted as an explicit nil.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://cms.belsavio.com/WebServices/ClientServices"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://cms.belsavio.com/WebServices/ClientServices", IsNullable:=false)>  _
    Public Class CredentialSoapHeader
        Inherits System.Web.Services.Protocols.SoapHeader
        
        ''' <summary>
        ''' Username and Password are serialized as child elements of the header, in declaration
        ''' order.
        ''' </summary>
        Public Username As String
        
        Public Password As String
    End Class
    
    ''' <summary>
    ''' Holds one per-file entry of DependencyInfo.Md5Info. Each public field becomes an element of
    ''' the same name.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://cms.belsavio.com/WebServices/ClientServices")>  _
    Public Class MD5FileInfo
        
        Public FileSizeBytes As Long
        
        Public MD5 As String
        
        Public URL As String
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://cms.belsavio.com/WebServices/ClientServices")>  _
    Public Class DependencyInfo
        
        ''' <summary>
        ''' Nothing in this class makes FileCount or TotalBytes agree with the contents of Md5Info.
        ''' They are taken exactly as the service sent them.
        ''' </summary>
        Public FileCount As Integer
        
        Public TotalBytes As Long
        
        ''' <summary>
        ''' This is Nothing when the response has no entries element, so check it before iterating.
        ''' </summary>
        Public Md5Info() As MD5FileInfo
        
        Public BaseURL As String
    End Class
    
    ''' <summary>
    ''' Returned in arrays by GetFileInformation and GetBetaFileInformation. Every public field maps
    ''' to an element with the same name.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://cms.belsavio.com/WebServices/ClientServices")>  _
    Public Class FileInformation
        
        Public FileName As String
        
        Public Path As String
        
        Public FileExtension As String
        
        Public SizeInBytes As Long
        
        ''' <summary>
        ''' Date is a value type, so if the response omits one of these elements the field keeps its
        ''' default of 1 January 0001 rather than becoming Nothing.
        ''' </summary>
        Public CreatedDate As Date
        
        Public LastModifiedDate As Date
        
        Public LastAccessedDate As Date
        
        Public Description As String
        
        Public Comments As String
        
        Public CompanyName As String
        
        ''' <summary>
        ''' The four numeric parts are sent separately from the FileVersion string, and nothing here
        ''' keeps the two forms consistent.
        ''' </summary>
        Public FileMajorPart As Integer
        
        Public FileMinorPart As Integer
        
        Public FileBuildPart As Integer
        
        Public FilePrivatePart As Integer
        
        Public FileVersion As String
        
        Public InternalName As String
        
        Public IsDebug As Boolean
        
        Public IsPatched As Boolean
        
        Public IsPreRelease As Boolean
        
        Public IsSpecialBuild As Boolean
        
        Public IsPrivateBuild As Boolean
        
        Public SpecialBuild As String
        
        Public PrivateBuild As String
        
        Public LegalCopyright As String
        
        Public LegalTrademarks As String
        
        Public OriginalFilename As String
        
        ''' <summary>
        ''' The product version parts likewise travel separately from the ProductVersion string.
        ''' </summary>
        Public ProductMajorPart As Integer
        
        Public ProductMinorPart As Integer
        
        Public ProductBuildPart As Integer
        
        Public ProductPrivatePart As Integer
        
        Public ProductName As String
        
        Public ProductVersion As String
    End Class
    
End Namespace
