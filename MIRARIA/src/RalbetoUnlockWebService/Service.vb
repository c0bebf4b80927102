Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace RalbetoUnlockWebService
    
    ''' <summary>
    ''' Client proxy for a remote SOAP service reached over HTTP, offering two operations, each as a
    ''' blocking call and as a Begin/End asynchronous pair. Every wrapper packs its arguments into
    ''' an object array and passes it to the inherited SoapHttpClientProtocol members, which
    ''' serialize the request as document/literal wrapped XML and parse the reply. Element 0 of the
    ''' returned array is cast to String as the result. An asynchronous call is completed by passing
    ''' its IAsyncResult to the matching End method on the same instance.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://www.vendor.example/unlockservice")>  _
    Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Sets the default endpoint; callers may assign Url afterwards to target another server.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = "http://unlock.vendor.example/unlockservice/service.asmx"
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.vendor.example/unlockservice/GetUnlockCode", RequestNamespace:="http://www.vendor.example/unlockservice", ResponseNamespace:="http://www.vendor.example/unlockservice", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUnlockCode(ByVal sProductCode As String, ByVal sBoxCode As String, ByVal sSerialNumber As String, ByVal sEmailForNewsletter As String, ByVal bIsNewsletterOK As Boolean) As String
            ' The name given to Invoke must match this method so its SOAP attribute is found, and
            ' the array order must match the parameter order, or values land in the wrong request
            ' elements.
            Dim results() As Object = Me.Invoke("GetUnlockCode", New Object() {sProductCode, sBoxCode, sSerialNumber, sEmailForNewsletter, bIsNewsletterOK})
            ' The reply carries one return value at index 0; a Nothing value stays Nothing after
            ' the cast.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends the same request without blocking; asyncState travels through unchanged to the
        ''' callback.
        ''' </summary>
        Public Function BeginGetUnlockCode(ByVal sProductCode As String, ByVal sBoxCode As String, ByVal sSerialNumber As String, ByVal sEmailForNewsletter As String, ByVal bIsNewsletterOK As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetUnlockCode", New Object() {sProductCode, sBoxCode, sSerialNumber, sEmailForNewsletter, bIsNewsletterOK}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks until the matching Begin call completes and rethrows any fault raised during it.
        ''' </summary>
        Public Function EndGetUnlockCode(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.vendor.example/unlockservice/Test", RequestNamespace:="http://www.vendor.example/unlockservice", ResponseNamespace:="http://www.vendor.example/unlockservice", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Test() As String
            ' New Object(-1) {} is a zero-length array, since this operation takes no arguments.
            Dim results() As Object = Me.Invoke("Test", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginTest(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Test", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndTest(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
    End Class
    
End Namespace
