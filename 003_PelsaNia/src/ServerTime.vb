' A SOAP web service client proxy with eight parameterless operations that return UTC or local
' time as a String, a Double, an Integer or a second String form. Each operation has a blocking
' method and a Begin/End pair, and all three go through the inherited SoapHttpClientProtocol
' Invoke, BeginInvoke and EndInvoke, which build the document/literal request from the attribute
' on the blocking method. The only shared state is the inherited Url and connection settings, so a
' caller may change Url or Timeout after construction and before making calls. An End method must
' receive the IAsyncResult returned by its own Begin method.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


''' <summary>
''' DebuggerStepThrough makes the debugger step over these members. The binding name and namespace
''' here must match the service's WSDL binding, or the server will not recognise the requests.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="ServerTimeSoap", [Namespace]:="http://services.pelsania.com")>  _
Public Class ServerTime
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    Public Sub New()
        MyBase.New
        ' This is the default endpoint, set once per instance. A caller can assign a different Url
        ' on the instance before calling any operation, for example to reach another server.
        Me.Url = "http://www.pelsania.com/vsm/timeservice/servertime.asmx"
    End Sub
    
    ''' <summary>
    ''' Invoke uses its first argument to find the method of that name on this class and reads this
    ''' attribute to build the SOAPAction header and the wrapped request element. Renaming GetUTC
    ''' without changing that string breaks both the blocking call and the asynchronous calls.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://services.pelsania.com/GetUTC", RequestNamespace:="http://services.pelsania.com", ResponseNamespace:="http://services.pelsania.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetUTC() As String
        ' New Object(-1) {} is a zero-length argument array, which matches an operation that takes
        ' no parameters. A SOAP fault or a transport error is raised here as an exception.
        Dim results() As Object = Me.Invoke("GetUTC", New Object(-1) {})
        ' Index 0 holds the single deserialized return value, already read as the method's
        ' declared String type.
        Return CType(results(0),String)
    End Function
    
    ''' <summary>
    ''' This returns at once. If a callback is given, it runs when the call completes, receives
    ''' asyncState through the IAsyncResult, and should pass that IAsyncResult to EndGetUTC.
    ''' </summary>
    Public Function BeginGetUTC(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetUTC", New Object(-1) {}, callback, asyncState)
    End Function
    
    Public Function EndGetUTC(ByVal asyncResult As System.IAsyncResult) As String
        ' EndInvoke blocks until the request finishes if it has not already. It also rethrows any
        ' fault or error from the asynchronous call, so exceptions appear here and not in
        ' BeginGetUTC.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),String)
    End Function
    
    ''' <summary>
    ''' This follows the same pattern as GetUTC. Only the operation name, which appears in both the
    ''' attribute and the Invoke string, and the Double result differ.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://services.pelsania.com/GetUTCSerial", RequestNamespace:="http://services.pelsania.com", ResponseNamespace:="http://services.pelsania.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetUTCSerial() As Double
        Dim results() As Object = Me.Invoke("GetUTCSerial", New Object(-1) {})
        ' The conversion works because the deserializer reads the response element using this
        ' method's Double return type.
        Return CType(results(0),Double)
    End Function
    
    Public Function BeginGetUTCSerial(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetUTCSerial", New Object(-1) {}, callback, asyncState)
    End Function
    
    Public Function EndGetUTCSerial(ByVal asyncResult As System.IAsyncResult) As Double
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),Double)
    End Function
    
    ''' <summary>
    ''' This is the Integer form of the UTC call. Keep the operation name in the attribute and in
    ''' the Invoke string identical.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://services.pelsania.com/GetUTCInt", RequestNamespace:="http://services.pelsania.com", ResponseNamespace:="http://services.pelsania.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetUTCInt() As Integer
        Dim results() As Object = Me.Invoke("GetUTCInt", New Object(-1) {})
        Return CType(results(0),Integer)
    End Function
    
    Public Function BeginGetUTCInt(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetUTCInt", New Object(-1) {}, callback, asyncState)
    End Function
    
    Public Function EndGetUTCInt(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),Integer)
    End Function
    
    ''' <summary>
    ''' GetUTCDts also returns a String, but it is a separate server operation with its own
    ''' SOAPAction and response element.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://services.pelsania.com/GetUTCDts", RequestNamespace:="http://services.pelsania.com", ResponseNamespace:="http://services.pelsania.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetUTCDts() As String
        Dim results() As Object = Me.Invoke("GetUTCDts", New Object(-1) {})
        Return CType(results(0),String)
    End Function
    
    Public Function BeginGetUTCDts(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetUTCDts", New Object(-1) {}, callback, asyncState)
    End Function
    
    Public Function EndGetUTCDts(ByVal asyncResult As System.IAsyncResult) As String
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),String)
    End Function
    
    ''' <summary>
    ''' The Local operations mirror the UTC ones one for one. This client sends no time zone or
    ''' arguments, so the server decides what the local time is.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://services.pelsania.com/GetLocal", RequestNamespace:="http://services.pelsania.com", ResponseNamespace:="http://services.pelsania.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetLocal() As String
        Dim results() As Object = Me.Invoke("GetLocal", New Object(-1) {})
        Return CType(results(0),String)
    End Function
    
    Public Function BeginGetLocal(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetLocal", New Object(-1) {}, callback, asyncState)
    End Function
    
    Public Function EndGetLocal(ByVal asyncResult As System.IAsyncResult) As String
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),String)
    End Function
    
    ''' <summary>
    ''' This is the Double form of the local-time call. Its Begin and End methods below pass the
    ''' same operation name string.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://services.pelsania.com/GetLocalSerial", RequestNamespace:="http://services.pelsania.com", ResponseNamespace:="http://services.pelsania.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetLocalSerial() As Double
        Dim results() As Object = Me.Invoke("GetLocalSerial", New Object(-1) {})
        Return CType(results(0),Double)
    End Function
    
    Public Function BeginGetLocalSerial(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetLocalSerial", New Object(-1) {}, callback, asyncState)
    End Function
    
    Public Function EndGetLocalSerial(ByVal asyncResult As System.IAsyncResult) As Double
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),Double)
    End Function
    
    ''' <summary>
    ''' This is the Integer form of the local-time call. The casts in it and in EndGetLocalInt must
    ''' stay in step with the declared return type.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://services.pelsania.com/GetLocalInt", RequestNamespace:="http://services.pelsania.com", ResponseNamespace:="http://services.pelsania.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetLocalInt() As Integer
        Dim results() As Object = Me.Invoke("GetLocalInt", New Object(-1) {})
        Return CType(results(0),Integer)
    End Function
    
    Public Function BeginGetLocalInt(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetLocalInt", New Object(-1) {}, callback, asyncState)
    End Function
    
    Public Function EndGetLocalInt(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),Integer)
    End Function
    
    ''' <summary>
    ''' This is the second String form of the local-time call, paired with BeginGetLocalDts and
    ''' EndGetLocalDts.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://services.pelsania.com/GetLocalDts", RequestNamespace:="http://services.pelsania.com", ResponseNamespace:="http://services.pelsania.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetLocalDts() As String
        Dim results() As Object = Me.Invoke("GetLocalDts", New Object(-1) {})
        Return CType(results(0),String)
    End Function
    
    Public Function BeginGetLocalDts(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetLocalDts", New Object(-1) {}, callback, asyncState)
    End Function
    
    Public Function EndGetLocalDts(ByVal asyncResult As System.IAsyncResult) As String
        ' This is only valid with the IAsyncResult from BeginGetLocalDts. Passing one from another
        ' Begin call would read the wrong operation's result.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),String)
    End Function
End Class
