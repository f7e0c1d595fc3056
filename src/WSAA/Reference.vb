' SOAP client for the single loginCms operation of a login web service: it sends one string and
' returns the string found in the loginCmsReturn element. The constructor takes the endpoint from
' application settings. The shadowed Url and UseDefaultCredentials properties work together to
' decide when default credentials are turned on or off automatically. Calls can be synchronous
' through Invoke, or asynchronous through InvokeAsync, which ends by raising loginCmsCompleted
' with event args whose Result rethrows any failure.
Imports System.Data.OleDb
Imports System.IO.Ports
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.Math
Imports System.Security.Cryptography
Imports System.Drawing.Imaging
Imports System.Net.Mail
Imports Gma.QrCodeNet.Encoding
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Windows.Forms
Imports System.Data.DataRow
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports Google.Apis.Drive.v2
Imports System.Threading
Imports Google.Apis.Drive.v2.Data
Imports Google.Apis.Util.Store
Imports Google.Apis.Auth.OAuth2
Imports Google.Apis.Services
Imports System.Text.Encoding
Imports System.IO.File
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports ClosedXML.Excel
Imports System.Web.Services
Imports System.ComponentModel
Imports System.Web.Services.Protocols


Namespace WSAA

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="LoginCmsSoapBinding", [Namespace]:="https://wsaa.afip.gov.ar/ws/services/LoginCms")>  _
Public Class LoginCMSService
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' Created on the first async call and reused for every later one.
    ''' </summary>
    Private loginCmsOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Records whether the caller chose UseDefaultCredentials. When it is False, credentials were
    ''' only switched on because the URL is local, and the Url setter may switch them off again.
    ''' </summary>
    Private useDefaultCredentialsSetExplicitly As Boolean
    
    Public Sub New()
        MyBase.New
        Me.Url = My.MySettings.Default.RalvaTix_ar_gov_afip_wsaa_LoginCMSService
        ' For a local endpoint, default credentials are enabled automatically and marked as not
        ' chosen by the caller; for any other endpoint the flag is set True, so the Url setter
        ' never changes credentials later.
        If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
            Me.UseDefaultCredentials = true
            Me.useDefaultCredentialsSetExplicitly = false
        Else
            Me.useDefaultCredentialsSetExplicitly = true
        End If
    End Sub
    
    Public Shadows Property Url() As String
        Get
            Return MyBase.Url
        End Get
        Set
            ' Credentials are reset only when moving from a local URL to a non-local one and the
            ' caller never set them; for example, going from localhost:8080 to a remote host turns
            ' off the automatically enabled credentials.
            If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                        AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                        AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                MyBase.UseDefaultCredentials = false
            End If
            MyBase.Url = value
        End Set
    End Property
    
    Public Shadows Property UseDefaultCredentials() As Boolean
        Get
            Return MyBase.UseDefaultCredentials
        End Get
        Set
            ' Any explicit assignment marks the choice as the caller's, so later Url changes leave
            ' it untouched.
            MyBase.UseDefaultCredentials = value
            Me.useDefaultCredentialsSetExplicitly = true
        End Set
    End Property
    
    Public Event loginCmsCompleted As loginCmsCompletedEventHandler
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://wsaa.view.sua.dvadac.desein.afip.gov", ResponseNamespace:="http://wsaa.view.sua.dvadac.desein.afip.gov", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function loginCms(ByVal in0 As String) As <System.Xml.Serialization.XmlElementAttribute("loginCmsReturn")> String
        ' Invoke serializes in0 as the wrapped request element and returns the response parts in
        ' order, so element 0 is the loginCmsReturn string.
        Dim results() As Object = Me.Invoke("loginCms", New Object() {in0})
        Return CType(results(0),String)
    End Function
    
    Public Overloads Sub loginCmsAsync(ByVal in0 As String)
        Me.loginCmsAsync(in0, Nothing)
    End Sub
    
    Public Overloads Sub loginCmsAsync(ByVal in0 As String, ByVal userState As Object)
        If (Me.loginCmsOperationCompleted Is Nothing) Then
            Me.loginCmsOperationCompleted = AddressOf Me.OnloginCmsOperationCompleted
        End If
        ' userState is passed to the completed event and is also the key that CancelAsync uses to
        ' cancel this call.
        Me.InvokeAsync("loginCms", New Object() {in0}, Me.loginCmsOperationCompleted, userState)
    End Sub
    
    Private Sub OnloginCmsOperationCompleted(ByVal arg As Object)
        ' Event arguments are only built when at least one handler is attached; otherwise the
        ' completion is dropped silently.
        If (Not (Me.loginCmsCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent loginCmsCompleted(Me, New loginCmsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        MyBase.CancelAsync(userState)
    End Sub
    
    Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
        If ((url Is Nothing)  _
                    OrElse (url Is String.Empty)) Then
            ' A null or empty URL counts as non-local and returns before New Uri is reached; a
            ' relative or malformed URL would make New Uri throw.
            Return false
        End If
        Dim wsUri As System.Uri = New System.Uri(url)
        If ((wsUri.Port >= 1024)  _
                    AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
            Return true
        End If
        Return false
    End Function
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
Public Delegate Sub loginCmsCompletedEventHandler(ByVal sender As Object, ByVal e As loginCmsCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class loginCmsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As String
        Get
            ' RaiseExceptionIfNecessary throws when the call failed or was cancelled, so results
            ' is only read after a successful call.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),String)
        End Get
    End Property
End Class

End Namespace
