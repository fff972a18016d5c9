' Wraps a remote SOAP service for a text-messaging account in one client class, so callers use
' typed methods instead of building XML. Each operation appears three times: a blocking call, plus
' a Begin/End pair for asynchronous use. All three forward to the base class's Invoke, BeginInvoke
' or EndInvoke. Those serialize the argument array into a document/literal wrapped request, post
' it to the address held in Url, and return the deserialized values. The only shared state comes
' from the base class, such as Url, credentials and timeout, so set it before calling. Every
' operation takes the account's mobile number first, and all but coverage follow it with the
' password.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.zennetix.www
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these thin wrappers. DesignerCategory
    ''' "code" makes the IDE open the component in code view rather than a design surface. The
    ''' binding name and namespace attach this class to one binding of the service description.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="webserviceSoap", [Namespace]:="http://www.zennetix.com/api/")>  _
    Public Class webservice
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Only sets the endpoint. Url can be overwritten after construction to point the same
        ''' instance at another host, and each later call uses whatever value it holds at that
        ''' moment.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = "https://www.zennetix.com/api/webservice.asmx"
        End Sub
        
        ''' <summary>
        ''' The first argument becomes the SOAPAction header. Literal use with Wrapped style sends
        ''' the arguments as child elements, named after the parameters, inside a getContactList
        ''' element in the request namespace, and reads the reply from a getContactListResponse
        ''' element. The Begin/End pair below depends on this attribute too, because the base class
        ''' finds it by method name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.zennetix.com/api/getContactList", RequestNamespace:="http://www.zennetix.com/api/", ResponseNamespace:="http://www.zennetix.com/api/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getContactList(ByVal Mobile_Number As String, ByVal Password As String) As System.Data.DataSet
            ' Invoke looks this method up by the name string to read its attribute and parameter
            ' names. The string must therefore match the method name exactly, and the array must
            ' list arguments in declaration order. A SOAP fault from the server is thrown here as
            ' a SoapException.
            Dim results() As Object = Me.Invoke("getContactList", New Object() {Mobile_Number, Password})
            ' results(0) holds the return value, and any out parameters would follow it. If the
            ' response carries no value, the cast yields Nothing rather than throwing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking. The callback runs once the reply arrives, and
        ''' asyncState is exposed as AsyncState on the result so the callback can tell calls apart.
        ''' The returned IAsyncResult must later be passed to EndgetContactList.
        ''' </summary>
        Public Function BegingetContactList(ByVal Mobile_Number As String, ByVal Password As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getContactList", New Object() {Mobile_Number, Password}, callback, asyncState)
        End Function
        
        Public Function EndgetContactList(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' EndInvoke blocks until the call started by BegingetContactList completes. It
            ' rethrows any fault or transport error from that call, so errors on the asynchronous
            ' path surface here rather than in Begin.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Returns an Integer code from the server. Its meaning is defined by the service, and this
        ''' method passes it through without interpreting it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.zennetix.com/api/addContact", RequestNamespace:="http://www.zennetix.com/api/", ResponseNamespace:="http://www.zennetix.com/api/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function addContact(ByVal Mobile_Number As String, ByVal Password As String, ByVal Nick_Name As String, ByVal Contact_Mobile_Phone As String) As Integer
            Dim results() As Object = Me.Invoke("addContact", New Object() {Mobile_Number, Password, Nick_Name, Contact_Mobile_Phone})
            ' A Nothing value converts to 0 under CType, so a missing result and a genuine zero
            ' look the same to the caller.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' The array order must mirror addContact's parameters, because element names come from the
        ''' synchronous method's signature and not from this one.
        ''' </summary>
        Public Function BeginaddContact(ByVal Mobile_Number As String, ByVal Password As String, ByVal Nick_Name As String, ByVal Contact_Mobile_Phone As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("addContact", New Object() {Mobile_Number, Password, Nick_Name, Contact_Mobile_Phone}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult from BeginaddContact. A result from another Begin method
        ''' belongs to a different operation and cannot be ended here.
        ''' </summary>
        Public Function EndaddContact(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Only the nickname is sent to choose the contact to remove. The phone number given to
        ''' addContact plays no part in this call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.zennetix.com/api/deleteContact", RequestNamespace:="http://www.zennetix.com/api/", ResponseNamespace:="http://www.zennetix.com/api/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function deleteContact(ByVal Mobile_Number As String, ByVal Password As String, ByVal Nick_Name As String) As Integer
            Dim results() As Object = Me.Invoke("deleteContact", New Object() {Mobile_Number, Password, Nick_Name})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BegindeleteContact(ByVal Mobile_Number As String, ByVal Password As String, ByVal Nick_Name As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("deleteContact", New Object() {Mobile_Number, Password, Nick_Name}, callback, asyncState)
        End Function
        
        Public Function EnddeleteContact(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Dates travel as plain strings, so no date formatting or validation happens on this side.
        ''' Whatever text the caller passes is what the server receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.zennetix.com/api/getSMSHistoryList", RequestNamespace:="http://www.zennetix.com/api/", ResponseNamespace:="http://www.zennetix.com/api/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getSMSHistoryList(ByVal Mobile_Number As String, ByVal Password As String, ByVal Start_Date As String, ByVal End_Date As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("getSMSHistoryList", New Object() {Mobile_Number, Password, Start_Date, End_Date})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BegingetSMSHistoryList(ByVal Mobile_Number As String, ByVal Password As String, ByVal Start_Date As String, ByVal End_Date As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getSMSHistoryList", New Object() {Mobile_Number, Password, Start_Date, End_Date}, callback, asyncState)
        End Function
        
        Public Function EndgetSMSHistoryList(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Takes the same four leading arguments as getSMSHistoryList, plus
        ''' History_Detail_Mobile_Number as a fifth value. All five go out in this exact order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.zennetix.com/api/getSMSHistoryDetail", RequestNamespace:="http://www.zennetix.com/api/", ResponseNamespace:="http://www.zennetix.com/api/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getSMSHistoryDetail(ByVal Mobile_Number As String, ByVal Password As String, ByVal Start_Date As String, ByVal End_Date As String, ByVal History_Detail_Mobile_Number As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("getSMSHistoryDetail", New Object() {Mobile_Number, Password, Start_Date, End_Date, History_Detail_Mobile_Number})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BegingetSMSHistoryDetail(ByVal Mobile_Number As String, ByVal Password As String, ByVal Start_Date As String, ByVal End_Date As String, ByVal History_Detail_Mobile_Number As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getSMSHistoryDetail", New Object() {Mobile_Number, Password, Start_Date, End_Date, History_Detail_Mobile_Number}, callback, asyncState)
        End Function
        
        Public Function EndgetSMSHistoryDetail(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Sends only the account number and password and returns the server's Integer answer
        ''' unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.zennetix.com/api/checkCredits", RequestNamespace:="http://www.zennetix.com/api/", ResponseNamespace:="http://www.zennetix.com/api/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function checkCredits(ByVal Mobile_Number As String, ByVal Password As String) As Integer
            Dim results() As Object = Me.Invoke("checkCredits", New Object() {Mobile_Number, Password})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BegincheckCredits(ByVal Mobile_Number As String, ByVal Password As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("checkCredits", New Object() {Mobile_Number, Password}, callback, asyncState)
        End Function
        
        Public Function EndcheckCredits(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Sends one message to To_Number. Unlike multiplesms, the reply is read as an Integer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.zennetix.com/api/singlesms", RequestNamespace:="http://www.zennetix.com/api/", ResponseNamespace:="http://www.zennetix.com/api/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function singlesms(ByVal Mobile_Number As String, ByVal Password As String, ByVal To_Number As String, ByVal Message As String) As Integer
            Dim results() As Object = Me.Invoke("singlesms", New Object() {Mobile_Number, Password, To_Number, Message})
            Return CType(results(0),Integer)
        End Function
        
        Public Function Beginsinglesms(ByVal Mobile_Number As String, ByVal Password As String, ByVal To_Number As String, ByVal Message As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("singlesms", New Object() {Mobile_Number, Password, To_Number, Message}, callback, asyncState)
        End Function
        
        Public Function Endsinglesms(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' To_Numbers is a single string, so several recipients must be packed into it in whatever
        ''' format the server accepts. The reply comes back as a String rather than an Integer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.zennetix.com/api/multiplesms", RequestNamespace:="http://www.zennetix.com/api/", ResponseNamespace:="http://www.zennetix.com/api/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function multiplesms(ByVal Mobile_Number As String, ByVal Password As String, ByVal To_Numbers As String, ByVal Message As String) As String
            Dim results() As Object = Me.Invoke("multiplesms", New Object() {Mobile_Number, Password, To_Numbers, Message})
            ' A Nothing reply stays Nothing here, unlike the Integer operations, where it turns
            ' into 0.
            Return CType(results(0),String)
        End Function
        
        Public Function Beginmultiplesms(ByVal Mobile_Number As String, ByVal Password As String, ByVal To_Numbers As String, ByVal Message As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("multiplesms", New Object() {Mobile_Number, Password, To_Numbers, Message}, callback, asyncState)
        End Function
        
        Public Function Endmultiplesms(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends only the mobile number, with no password, and returns the server's reply as a
        ''' String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.zennetix.com/api/coverage", RequestNamespace:="http://www.zennetix.com/api/", ResponseNamespace:="http://www.zennetix.com/api/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function coverage(ByVal Mobile_Number As String) As String
            ' The one-element array must still match the single parameter of coverage, since the
            ' base class pairs values with parameters by position.
            Dim results() As Object = Me.Invoke("coverage", New Object() {Mobile_Number})
            Return CType(results(0),String)
        End Function
        
        Public Function Begincoverage(ByVal Mobile_Number As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("coverage", New Object() {Mobile_Number}, callback, asyncState)
        End Function
        
        Public Function Endcoverage(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Status is serialized as an XML boolean. The server's Integer reply is returned as is.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.zennetix.com/api/setDeliveryStatus", RequestNamespace:="http://www.zennetix.com/api/", ResponseNamespace:="http://www.zennetix.com/api/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function setDeliveryStatus(ByVal Mobile_Number As String, ByVal Password As String, ByVal Status As Boolean) As Integer
            ' The Boolean is boxed into the Object array; the serializer reads its type from the
            ' parameter declaration when it writes the request.
            Dim results() As Object = Me.Invoke("setDeliveryStatus", New Object() {Mobile_Number, Password, Status})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginsetDeliveryStatus(ByVal Mobile_Number As String, ByVal Password As String, ByVal Status As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("setDeliveryStatus", New Object() {Mobile_Number, Password, Status}, callback, asyncState)
        End Function
        
        Public Function EndsetDeliveryStatus(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Returns an Integer even though setDeliveryStatus takes a Boolean, so the caller must map
        ''' the number back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.zennetix.com/api/getDeliveryStatus", RequestNamespace:="http://www.zennetix.com/api/", ResponseNamespace:="http://www.zennetix.com/api/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getDeliveryStatus(ByVal Mobile_Number As String, ByVal Password As String) As Integer
            Dim results() As Object = Me.Invoke("getDeliveryStatus", New Object() {Mobile_Number, Password})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' As with the other Begin methods, the operation name string is what ties this call to
        ''' getDeliveryStatus's attribute and parameter names.
        ''' </summary>
        Public Function BegingetDeliveryStatus(ByVal Mobile_Number As String, ByVal Password As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getDeliveryStatus", New Object() {Mobile_Number, Password}, callback, asyncState)
        End Function
        
        Public Function EndgetDeliveryStatus(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Blocks if the call has not yet completed. Each Begin call should be matched by one
            ' End call so that results and errors are collected.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
    End Class
    
End Namespace
