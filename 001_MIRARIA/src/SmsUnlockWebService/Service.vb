' Wraps the remote unlock service as a SOAP client, one method per operation, each in two forms.
' The synchronous form blocks in Invoke, and the Begin/End pair splits the same call so that
' another thread can wait for it. Every form passes its arguments as an object array in declared
' parameter order. Every form reads the reply from a results array: element 0 is the return value,
' and any ByRef values follow it in order.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SmsUnlockWebService
    
    ''' <summary>
    ''' The binding namespace given here must match the one in each method attribute below, or the
    ''' server will not recognise the request elements.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://www.publisher.example/unlockservice")>  _
    Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Public Sub New()
            MyBase.New
            ' This only sets the default endpoint, and callers may change Url before any call.
            Me.Url = "http://webservices.publisher.example/unlockservice/service.asmx"
        End Sub
        
        ''' <summary>
        ''' Wrapped literal style sends the arguments as child elements of one element named after
        ''' the operation, so the parameter names here are the element names the server expects.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.publisher.example/unlockservice/GetUnlockCode", RequestNamespace:="http://www.publisher.example/unlockservice", ResponseNamespace:="http://www.publisher.example/unlockservice", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUnlockCode(ByVal sProductCode As String, ByVal sBoxCode As String, ByVal sSerialNumber As String, ByVal sEmailForNewsletter As String, ByVal bIsNewsletterOK As Boolean) As String
            ' Invoke looks up this method by the name string to read its SOAP attribute, so
            ' renaming the method without changing the string breaks the call.
            Dim results() As Object = Me.Invoke("GetUnlockCode", New Object() {sProductCode, sBoxCode, sSerialNumber, sEmailForNewsletter, bIsNewsletterOK})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetUnlockCode(ByVal sProductCode As String, ByVal sBoxCode As String, ByVal sSerialNumber As String, ByVal sEmailForNewsletter As String, ByVal bIsNewsletterOK As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The asyncState object is handed back unchanged through the IAsyncResult, so the
            ' callback can tell which request finished.
            Return Me.BeginInvoke("GetUnlockCode", New Object() {sProductCode, sBoxCode, sSerialNumber, sEmailForNewsletter, bIsNewsletterOK}, callback, asyncState)
        End Function
        
        Public Function EndGetUnlockCode(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke blocks until the reply arrives and rethrows any fault from the call, so it
            ' must get the IAsyncResult returned by the matching Begin call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.publisher.example/unlockservice/Test", RequestNamespace:="http://www.publisher.example/unlockservice", ResponseNamespace:="http://www.publisher.example/unlockservice", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Test() As String
            ' Test takes no parameters, so it passes a zero-length array rather than Nothing.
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
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.publisher.example/unlockservice/IsProductCurrent", RequestNamespace:="http://www.publisher.example/unlockservice", ResponseNamespace:="http://www.publisher.example/unlockservice", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IsProductCurrent(ByVal sProductCode As String, ByVal iCurrentVersionMajor As Integer, ByVal iCurrentVersionMinor As Integer, ByRef sTextToDisplay As String, ByRef sLinkForUpdate As String) As String
            ' Both ByRef strings are also sent as inputs, so whatever they hold on entry goes to
            ' the server.
            Dim results() As Object = Me.Invoke("IsProductCurrent", New Object() {sProductCode, iCurrentVersionMajor, iCurrentVersionMinor, sTextToDisplay, sLinkForUpdate})
            ' The reply has the return value first and then the ByRef values. For example,
            ' results(1) holds the text and results(2) holds the link, matching the parameter
            ' order.
            sTextToDisplay = CType(results(1),String)
            sLinkForUpdate = CType(results(2),String)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Here the in/out strings are ByVal, because their returned values only exist once the
        ''' call completes. They come back through EndIsProductCurrent instead.
        ''' </summary>
        Public Function BeginIsProductCurrent(ByVal sProductCode As String, ByVal iCurrentVersionMajor As Integer, ByVal iCurrentVersionMinor As Integer, ByVal sTextToDisplay As String, ByVal sLinkForUpdate As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("IsProductCurrent", New Object() {sProductCode, iCurrentVersionMajor, iCurrentVersionMinor, sTextToDisplay, sLinkForUpdate}, callback, asyncState)
        End Function
        
        Public Function EndIsProductCurrent(ByVal asyncResult As System.IAsyncResult, ByRef sTextToDisplay As String, ByRef sLinkForUpdate As String) As String
            ' The in/out values are copied back from the same results positions as in the
            ' synchronous form.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sTextToDisplay = CType(results(1),String)
            sLinkForUpdate = CType(results(2),String)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.publisher.example/unlockservice/GetBoxCode", RequestNamespace:="http://www.publisher.example/unlockservice", ResponseNamespace:="http://www.publisher.example/unlockservice", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBoxCode(ByVal sOrderID As String, ByVal sCode As String) As String
            ' This operation has two string inputs and returns a single string, with no ByRef
            ' values.
            Dim results() As Object = Me.Invoke("GetBoxCode", New Object() {sOrderID, sCode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetBoxCode(ByVal sOrderID As String, ByVal sCode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetBoxCode", New Object() {sOrderID, sCode}, callback, asyncState)
        End Function
        
        Public Function EndGetBoxCode(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
    End Class
    
End Namespace
