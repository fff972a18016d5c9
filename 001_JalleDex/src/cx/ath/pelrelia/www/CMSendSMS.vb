Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace cx.ath.pelrelia.www
    
    ''' <summary>
    ''' SOAP client proxy built on SoapHttpClientProtocol that exposes one remote operation,
    ''' WS_SendSMS, in both blocking and Begin/End asynchronous forms.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="CMSendSMSSoap", [Namespace]:="http://tempuri.org/smsuser/CMSendSMS")>  _
    Public Class CMSendSMS
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Public Sub New()
            MyBase.New
            ' Default endpoint. Url can be reassigned after construction to target another server.
            Me.Url = "http://www.smsgateway.example/cmsendsms.asmx"
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/smsuser/CMSendSMS/WS_SendSMS", RequestNamespace:="http://tempuri.org/smsuser/CMSendSMS", ResponseNamespace:="http://tempuri.org/smsuser/CMSendSMS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WS_SendSMS(ByVal sMessage As String, ByVal sFrom As String, ByVal sTo As String, ByVal sPW As String, ByVal sUID As String, ByVal sApIId As String) As Integer
            ' Invoke serializes the array in the order given, which must match the remote
            ' parameter order. The single integer reply comes back as results(0).
            Dim results() As Object = Me.Invoke("WS_SendSMS", New Object() {sMessage, sFrom, sTo, sPW, sUID, sApIId})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Starts the same call without blocking. The callback receives the IAsyncResult that
        ''' EndWS_SendSMS needs.
        ''' </summary>
        Public Function BeginWS_SendSMS(ByVal sMessage As String, ByVal sFrom As String, ByVal sTo As String, ByVal sPW As String, ByVal sUID As String, ByVal sApIId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("WS_SendSMS", New Object() {sMessage, sFrom, sTo, sPW, sUID, sApIId}, callback, asyncState)
        End Function
        
        Public Function EndWS_SendSMS(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Blocks until the reply arrives and rethrows any fault from the call, then unpacks
            ' the integer result as the synchronous form does.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
    End Class
    
End Namespace
