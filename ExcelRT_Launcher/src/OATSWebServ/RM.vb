' Calls a remote SOAP web service through the RM client class, with one set of methods for each
' service operation. Each operation has a blocking method plus a Begin/End pair: the blocking
' method and Begin pack their arguments into an Object array in declaration order and pass it,
' with the operation name string, to the inherited Invoke or BeginInvoke, while End passes the
' IAsyncResult to EndInvoke. The response comes back as an Object array whose element 0 is
' converted with CType to the declared return type, or returned unconverted where that type is
' Object. All calls on one instance share the base class settings such as Url, so set them before
' the first request. Option Strict Off lets the conversions from Object compile without further
' casts.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace OATSWebServ
    
    ''' <summary>
    ''' The debugger attribute makes the debugger step over these bodies. The designer category
    ''' opens the class in the code editor rather than on a designer surface. The binding attribute
    ''' names the SOAP binding RMSoap that the per-method attributes below belong to. Inheriting
    ''' SoapHttpClientProtocol supplies Invoke, BeginInvoke, EndInvoke and the Url, timeout and
    ''' credential properties, and the base class reads each method's SoapDocumentMethodAttribute by
    ''' reflection to build its request.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="RMSoap", [Namespace]:="http://tempuri.org/RM_OATS/RM")>  _
    Public Class RM
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Creates a client aimed at a fixed default endpoint; nothing is sent until an operation
        ''' method runs.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' The endpoint is hard-coded, so code that must reach another server assigns Url after
            ' construction and before calling. Invoke and BeginInvoke read Url on each request, so
            ' a later assignment affects only later calls.
            Me.Url = "https://localhost/RM_OATS/RM.asmx"
        End Sub
        
        ''' <summary>
        ''' The SOAP action, the request and response namespaces and the document/literal wrapped
        ''' style fix the XML shape of the PrintTest request. BeginPrintTest and EndPrintTest carry
        ''' no attribute of their own: they reach this one through the name string "PrintTest",
        ''' which must stay equal to this method's name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/PrintTest", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PrintTest() As String
            ' New Object(-1) {} is an empty array: the operation takes no arguments, so the
            ' request body holds only the empty wrapper element. Invoke blocks until the response
            ' arrives and throws on a SOAP fault or a transport error.
            Dim results() As Object = Me.Invoke("PrintTest", New Object(-1) {})
            ' The wrapped response carries its single return value at index 0. If that slot is
            ' Nothing, CType leaves the String as Nothing rather than an empty string, so callers
            ' test for Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts the same request without waiting for the reply. callback, if not Nothing, runs
        ''' when the response arrives, and asyncState is handed back through the IAsyncResult for
        ''' the caller's own bookkeeping.
        ''' </summary>
        Public Function BeginPrintTest(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PrintTest", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Pass only the IAsyncResult returned by BeginPrintTest. EndInvoke waits if the call is
        ''' still running and rethrows any error raised while it ran.
        ''' </summary>
        Public Function EndPrintTest(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke returns the deserialized response members in an array, just as Invoke
            ' does, so index 0 again holds the return value.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' setTrust is a second operation that takes no arguments and returns a String. The literal
        ''' "setTrust" in the three calls below is what ties BeginsetTrust and EndsetTrust to this
        ''' attribute.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/setTrust", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function setTrust() As String
            ' With an empty argument array the request carries no child elements. A server error
            ' surfaces here as an exception from Invoke, not as a special return value.
            Dim results() As Object = Me.Invoke("setTrust", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Unlike the blocking form, this returns as soon as the request is under way, leaving the
        ''' calling thread free. The result is collected later through EndsetTrust.
        ''' </summary>
        Public Function BeginsetTrust(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("setTrust", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Calling this before the request completes blocks the current thread until the response
        ''' arrives or the request fails.
        ''' </summary>
        Public Function EndsetTrust(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' settest has the same empty argument list and String result as setTrust. Keep the string
        ''' "settest" identical in all three calls, or the Begin and End pair will talk to a
        ''' different operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/settest", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function settest() As String
            Dim results() As Object = Me.Invoke("settest", New Object(-1) {})
            ' As with the other String operations, Nothing passes through CType unchanged, so an
            ' absent value arrives here as Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' callback may be Nothing when the caller plans to wait in Endsettest instead of being
        ''' notified.
        ''' </summary>
        Public Function Beginsettest(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("settest", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function Endsettest(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' TestLogin sends one argument. Because the parameter style is Wrapped, the parameter name
        ''' pwd becomes the name of the element inside the TestLogin wrapper, so renaming the
        ''' parameter changes the XML the server receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/TestLogin", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TestLogin(ByVal pwd As String) As String
            ' New Object() {pwd} builds a one-element array. A Nothing pwd is not replaced by an
            ' empty string here; it goes to the serializer as Nothing.
            Dim results() As Object = Me.Invoke("TestLogin", New Object() {pwd})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The Begin form takes the same leading argument as TestLogin, followed by callback and
        ''' asyncState. It packs the argument into the same array order, so both paths produce
        ''' identical requests.
        ''' </summary>
        Public Function BeginTestLogin(ByVal pwd As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("TestLogin", New Object() {pwd}, callback, asyncState)
        End Function
        
        Public Function EndTestLogin(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' CheckLogin sends three strings in the order userid, pwd, computerName. The array built
        ''' below must keep that order, because Invoke maps array slots to the method's parameters
        ''' by position.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/CheckLogin", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckLogin(ByVal userid As String, ByVal pwd As String, ByVal computerName As String) As String
            ' Example: CheckLogin("u1", "p1", "pc1") yields an array whose slots 0, 1 and 2 hold
            ' "u1", "p1" and "pc1". These are written as the userid, pwd and computerName
            ' elements, in that order.
            Dim results() As Object = Me.Invoke("CheckLogin", New Object() {userid, pwd, computerName})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The argument order matches CheckLogin exactly, with callback and asyncState appended.
        ''' BeginInvoke uses those two locally and does not send them to the server.
        ''' </summary>
        Public Function BeginCheckLogin(ByVal userid As String, ByVal pwd As String, ByVal computerName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckLogin", New Object() {userid, pwd, computerName}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Reads the String result from the first slot, just as the blocking CheckLogin does.
        ''' </summary>
        Public Function EndCheckLogin(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' CheckLogin2 has the same three-string signature as CheckLogin but its own SOAP action
        ''' and operation name. Only the name string passed to Invoke selects between them, so
        ''' copying one method to make another means changing that string in all three places.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/CheckLogin2", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckLogin2(ByVal userid As String, ByVal pwd As String, ByVal computerName As String) As String
            Dim results() As Object = Me.Invoke("CheckLogin2", New Object() {userid, pwd, computerName})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Builds the same three-element array as CheckLogin2, so the asynchronous request matches
        ''' the blocking one.
        ''' </summary>
        Public Function BeginCheckLogin2(ByVal userid As String, ByVal pwd As String, ByVal computerName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckLogin2", New Object() {userid, pwd, computerName}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' EndInvoke rethrows any exception raised while the request ran, so a failure surfaces
        ''' when this is called, often from inside the callback.
        ''' </summary>
        Public Function EndCheckLogin2(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' ChangePwd returns a Boolean and takes userid, Opwd and Npwd in that order. Swapping the
        ''' last two in the array would send each value under the other's element name with no
        ''' compile-time error, since all three are strings.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/ChangePwd", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ChangePwd(ByVal userid As String, ByVal Opwd As String, ByVal Npwd As String) As Boolean
            Dim results() As Object = Me.Invoke("ChangePwd", New Object() {userid, Opwd, Npwd})
            ' CType(Nothing, Boolean) is False in Visual Basic, so a response without a value
            ' reads the same as an explicit False.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Takes the same three strings in the same order, followed by the async callback and
        ''' state.
        ''' </summary>
        Public Function BeginChangePwd(ByVal userid As String, ByVal Opwd As String, ByVal Npwd As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ChangePwd", New Object() {userid, Opwd, Npwd}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Converts the first response slot to Boolean exactly as ChangePwd does, including False
        ''' when the slot is Nothing.
        ''' </summary>
        Public Function EndChangePwd(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' LogOut is declared to return Object, so no conversion is applied. The caller gets
        ''' whatever the serializer produced for the response's return slot.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/LogOut", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LogOut(ByVal userid As String) As Object
            Dim results() As Object = Me.Invoke("LogOut", New Object() {userid})
            ' results(0) is returned as is. Its runtime type depends on the response content and
            ' it may be Nothing, so callers that use it must test it and cast it themselves.
            Return results(0)
        End Function
        
        ''' <summary>
        ''' Takes one argument, userid, followed by callback and asyncState.
        ''' </summary>
        Public Function BeginLogOut(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("LogOut", New Object() {userid}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Like LogOut, this returns the raw first slot with no CType, so the same caveats about
        ''' Nothing and runtime type apply.
        ''' </summary>
        Public Function EndLogOut(ByVal asyncResult As System.IAsyncResult) As Object
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return results(0)
        End Function
        
        ''' <summary>
        ''' CheckSupervisor sends userid alone and reads back a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/CheckSupervisor", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckSupervisor(ByVal userid As String) As String
            ' The one-element array puts userid in slot 0, the operation's only parameter.
            Dim results() As Object = Me.Invoke("CheckSupervisor", New Object() {userid})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' asyncState is not sent. BeginInvoke stores it on the returned IAsyncResult so the
        ''' callback can read it back.
        ''' </summary>
        Public Function BeginCheckSupervisor(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckSupervisor", New Object() {userid}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Call this with the IAsyncResult from BeginCheckSupervisor. A result from another Begin
        ''' method carries that other operation's response instead.
        ''' </summary>
        Public Function EndCheckSupervisor(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetAcct takes userid and returns a String. Several other operations also take a single
        ''' userid, so only the operation name string distinguishes their requests.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetAcct", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAcct(ByVal userid As String) As String
            Dim results() As Object = Me.Invoke("GetAcct", New Object() {userid})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetAcct(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetAcct", New Object() {userid}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns Nothing when the response slot is empty, because CType to String keeps Nothing.
        ''' </summary>
        Public Function EndGetAcct(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetAllTransferLog is keyed by userid, whereas GetTransferLog further down is keyed by
        ''' accode. The parameter name is also the element name the server receives, so the two are
        ''' not interchangeable even though each takes one String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetAllTransferLog", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAllTransferLog(ByVal userid As String) As String
            Dim results() As Object = Me.Invoke("GetAllTransferLog", New Object() {userid})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes the same single userid argument as the blocking method, with callback and
        ''' asyncState appended for BeginInvoke.
        ''' </summary>
        Public Function BeginGetAllTransferLog(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetAllTransferLog", New Object() {userid}, callback, asyncState)
        End Function
        
        Public Function EndGetAllTransferLog(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' ApproveOrder takes orderno as a Long, which XmlSerializer writes as a 64-bit integer
        ''' element. Values above Integer.MaxValue, such as 3000000000, are therefore sent intact.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/ApproveOrder", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ApproveOrder(ByVal orderno As Long) As Boolean
            ' Boxing the Long into the Object array keeps its type, so the serializer still writes
            ' it as a long.
            Dim results() As Object = Me.Invoke("ApproveOrder", New Object() {orderno})
            ' A response that lacks the value converts to False, so a False result does not by
            ' itself tell the caller whether the server answered explicitly.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' orderno keeps its Long type through BeginInvoke, just as in the blocking call.
        ''' </summary>
        Public Function BeginApproveOrder(ByVal orderno As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ApproveOrder", New Object() {orderno}, callback, asyncState)
        End Function
        
        Public Function EndApproveOrder(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' GetAgreement sends a Version string. The capitalised parameter name is the element name
        ''' on the wire, and XML names are case-sensitive, so changing its case changes the request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetAgreement", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAgreement(ByVal Version As String) As String
            Dim results() As Object = Me.Invoke("GetAgreement", New Object() {Version})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes the same Version argument, plus callback and asyncState for the asynchronous path.
        ''' </summary>
        Public Function BeginGetAgreement(ByVal Version As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetAgreement", New Object() {Version}, callback, asyncState)
        End Function
        
        Public Function EndGetAgreement(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetAllBalance sends accode and returns a String. GetAllBalance2 below has the identical
        ''' signature, so only the operation string in each body decides which server operation
        ''' runs.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetAllBalance", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAllBalance(ByVal accode As String) As String
            Dim results() As Object = Me.Invoke("GetAllBalance", New Object() {accode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetAllBalance(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetAllBalance", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndGetAllBalance(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetAllBalance2 mirrors GetAllBalance in its arguments and result type. Its SOAP action
        ''' and its "GetAllBalance2" strings must stay in step with the method name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetAllBalance2", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAllBalance2(ByVal accode As String) As String
            Dim results() As Object = Me.Invoke("GetAllBalance2", New Object() {accode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetAllBalance2(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetAllBalance2", New Object() {accode}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Ends only calls started by BeginGetAllBalance2. The result conversion is the same String
        ''' CType as in the blocking form.
        ''' </summary>
        Public Function EndGetAllBalance2(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' getStockValue names its single parameter inAccode rather than accode, and that name
        ''' becomes the request element, so the server sees inAccode.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/getStockValue", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getStockValue(ByVal inAccode As String) As String
            Dim results() As Object = Me.Invoke("getStockValue", New Object() {inAccode})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Keeps the inAccode argument in slot 0, so the asynchronous request matches
        ''' getStockValue.
        ''' </summary>
        Public Function BegingetStockValue(ByVal inAccode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getStockValue", New Object() {inAccode}, callback, asyncState)
        End Function
        
        Public Function EndgetStockValue(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetAvgPrice sends two strings, accode then dayTrade. GetAvgPrice2, GetAvgPriceM and
        ''' GetAvgPrice3 share this exact signature and differ only in operation name, so copy-paste
        ''' edits must update every name string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetAvgPrice", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAvgPrice(ByVal accode As String, ByVal dayTrade As String) As String
            ' Example: GetAvgPrice("A1", "1") builds {"A1", "1"}, written as accode then dayTrade.
            ' dayTrade is a string here, so no numeric conversion happens on the client.
            Dim results() As Object = Me.Invoke("GetAvgPrice", New Object() {accode, dayTrade})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The two data arguments come first, then the callback and state that BeginInvoke uses
        ''' locally.
        ''' </summary>
        Public Function BeginGetAvgPrice(ByVal accode As String, ByVal dayTrade As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetAvgPrice", New Object() {accode, dayTrade}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks if the request has not finished, and rethrows the request's error if it failed.
        ''' </summary>
        Public Function EndGetAvgPrice(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetAvgPrice2 takes the same accode and dayTrade strings as GetAvgPrice. The
        ''' "GetAvgPrice2" strings below route it to its own operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetAvgPrice2", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAvgPrice2(ByVal accode As String, ByVal dayTrade As String) As String
            Dim results() As Object = Me.Invoke("GetAvgPrice2", New Object() {accode, dayTrade})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetAvgPrice2(ByVal accode As String, ByVal dayTrade As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetAvgPrice2", New Object() {accode, dayTrade}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Reads the String result from slot 0; the result is Nothing when the slot is absent.
        ''' </summary>
        Public Function EndGetAvgPrice2(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetAvgPriceM is the third operation that takes the accode and dayTrade string pair. Its
        ''' attribute gives it a distinct SOAP action value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetAvgPriceM", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAvgPriceM(ByVal accode As String, ByVal dayTrade As String) As String
            Dim results() As Object = Me.Invoke("GetAvgPriceM", New Object() {accode, dayTrade})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetAvgPriceM(ByVal accode As String, ByVal dayTrade As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetAvgPriceM", New Object() {accode, dayTrade}, callback, asyncState)
        End Function
        
        Public Function EndGetAvgPriceM(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetShortCall sends accode alone and returns a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetShortCall", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetShortCall(ByVal accode As String) As String
            Dim results() As Object = Me.Invoke("GetShortCall", New Object() {accode})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts GetShortCall without blocking; pair each call with one call to EndGetShortCall.
        ''' </summary>
        Public Function BeginGetShortCall(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetShortCall", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndGetShortCall(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetAvgPrice3 again sends accode and dayTrade in that order and returns a String. It sits
        ''' after GetShortCall in the class, but a method's position has no effect on routing; only
        ''' its name string does.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetAvgPrice3", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAvgPrice3(ByVal accode As String, ByVal dayTrade As String) As String
            Dim results() As Object = Me.Invoke("GetAvgPrice3", New Object() {accode, dayTrade})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The argument array matches GetAvgPrice3 slot for slot.
        ''' </summary>
        Public Function BeginGetAvgPrice3(ByVal accode As String, ByVal dayTrade As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetAvgPrice3", New Object() {accode, dayTrade}, callback, asyncState)
        End Function
        
        Public Function EndGetAvgPrice3(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetDefaultContracts takes no arguments, so both paths pass the empty array and the
        ''' request is just the empty wrapper element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetDefaultContracts", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDefaultContracts() As String
            Dim results() As Object = Me.Invoke("GetDefaultContracts", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' callback and asyncState are the only parameters, because the operation itself has none.
        ''' </summary>
        Public Function BeginGetDefaultContracts(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetDefaultContracts", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Converts slot 0 to String; the result is Nothing if the slot is empty.
        ''' </summary>
        Public Function EndGetDefaultContracts(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetWDSIP sends FeederName then Location. Both capitalised names become the element names
        ''' inside the wrapper.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetWDSIP", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWDSIP(ByVal FeederName As String, ByVal Location As String) As String
            ' Example: GetWDSIP("f1", "loc1") gives {"f1", "loc1"}. Reversing them here would send
            ' "loc1" as FeederName with no compiler warning, since both slots are strings.
            Dim results() As Object = Me.Invoke("GetWDSIP", New Object() {FeederName, Location})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes the same two strings in the same order, ahead of callback and asyncState.
        ''' </summary>
        Public Function BeginGetWDSIP(ByVal FeederName As String, ByVal Location As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetWDSIP", New Object() {FeederName, Location}, callback, asyncState)
        End Function
        
        Public Function EndGetWDSIP(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetLastTradingDate has no arguments and returns a String. No date parsing happens here,
        ''' so any conversion to a date is left to the caller.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetLastTradingDate", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLastTradingDate() As String
            Dim results() As Object = Me.Invoke("GetLastTradingDate", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetLastTradingDate(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetLastTradingDate", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the string from slot 0, changed only by the CType to String.
        ''' </summary>
        Public Function EndGetLastTradingDate(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetExpiryDate likewise takes nothing and returns a String, and any date interpretation
        ''' is left to the caller.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetExpiryDate", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetExpiryDate() As String
            Dim results() As Object = Me.Invoke("GetExpiryDate", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The Begin form has only callback and asyncState, because the operation takes no data
        ''' arguments.
        ''' </summary>
        Public Function BeginGetExpiryDate(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetExpiryDate", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetExpiryDate(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetLatestVersion sends userid and returns a String. UpdateVersion further down takes
        ''' userid plus a version and returns Object.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetLatestVersion", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLatestVersion(ByVal userid As String) As String
            Dim results() As Object = Me.Invoke("GetLatestVersion", New Object() {userid})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Puts userid in slot 0, followed by the async parameters.
        ''' </summary>
        Public Function BeginGetLatestVersion(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetLatestVersion", New Object() {userid}, callback, asyncState)
        End Function
        
        Public Function EndGetLatestVersion(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' getMarginReqPerContract sends a single string named cont, and that exact name is the
        ''' request element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/getMarginReqPerContract", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getMarginReqPerContract(ByVal cont As String) As String
            Dim results() As Object = Me.Invoke("getMarginReqPerContract", New Object() {cont})
            Return CType(results(0),String)
        End Function
        
        Public Function BegingetMarginReqPerContract(ByVal cont As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getMarginReqPerContract", New Object() {cont}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Converts the reply to String; Nothing stays Nothing.
        ''' </summary>
        Public Function EndgetMarginReqPerContract(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' getMarginByOrderNo takes inOrderNo as a String, whereas ApproveOrder and GetSystemMsg
        ''' take their order numbers as Long. Callers holding a Long must convert it to text for
        ''' this operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/getMarginByOrderNo", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getMarginByOrderNo(ByVal inOrderNo As String) As String
            Dim results() As Object = Me.Invoke("getMarginByOrderNo", New Object() {inOrderNo})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Places the String order number in slot 0 unchanged.
        ''' </summary>
        Public Function BegingetMarginByOrderNo(ByVal inOrderNo As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getMarginByOrderNo", New Object() {inOrderNo}, callback, asyncState)
        End Function
        
        Public Function EndgetMarginByOrderNo(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetMaxDContract returns an Integer. CType(Nothing, Integer) is 0, so an absent value
        ''' reads as zero.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetMaxDContract", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMaxDContract(ByVal userid As String) As Integer
            ' userid is the only argument.
            Dim results() As Object = Me.Invoke("GetMaxDContract", New Object() {userid})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Takes the same userid argument for the asynchronous path.
        ''' </summary>
        Public Function BeginGetMaxDContract(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetMaxDContract", New Object() {userid}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Applies the same Integer conversion, so a missing value again yields 0.
        ''' </summary>
        Public Function EndGetMaxDContract(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' GetMessage mixes types: MsgNo is an Integer written as an int element, and version is a
        ''' String. The slot order must keep MsgNo first.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetMessage", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMessage(ByVal MsgNo As Integer, ByVal version As String) As String
            ' Example: GetMessage(5, "v1") builds {5, "v1"}. The boxed 5 stays an Integer, so the
            ' serializer writes it as an int.
            Dim results() As Object = Me.Invoke("GetMessage", New Object() {MsgNo, version})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes the same Integer and String pair, then callback and asyncState.
        ''' </summary>
        Public Function BeginGetMessage(ByVal MsgNo As Integer, ByVal version As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetMessage", New Object() {MsgNo, version}, callback, asyncState)
        End Function
        
        Public Function EndGetMessage(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetOutPre sends accode alone and returns a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetOutPre", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetOutPre(ByVal accode As String) As String
            Dim results() As Object = Me.Invoke("GetOutPre", New Object() {accode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetOutPre(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetOutPre", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndGetOutPre(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' InputOrder is the widest operation here, with fourteen parameters that mix String,
        ''' Integer, Double and Long. Each parameter's name and type fix one element in the wrapped
        ''' request, so the array below must list them in exactly this order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/InputOrder", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InputOrder(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal Qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal pwd As String, ByVal openclose As Integer) As Boolean
            ' The slots run 0 accode, 1 contract, 2 m, 3 y, 4 exchange, 5 buy, 6 price, 7 Qty, 8
            ' ae, 9 dealer, 10 inputby, 11 delta, 12 pwd, 13 openclose. price is a Double and Qty
            ' a Long, so dropping or reordering an entry misplaces every later value or breaks the
            ' call.
            Dim results() As Object = Me.Invoke("InputOrder", New Object() {accode, contract, m, y, exchange, buy, price, Qty, ae, dealer, inputby, delta, pwd, openclose})
            ' Returns a Boolean; Nothing converts to False, the same as an explicit False.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Takes the fourteen order arguments in the same order, then callback and asyncState as
        ''' the fifteenth and sixteenth.
        ''' </summary>
        Public Function BeginInputOrder(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal Qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal pwd As String, ByVal openclose As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This array must mirror the one in InputOrder entry for entry, so both paths send
            ' identical XML.
            Return Me.BeginInvoke("InputOrder", New Object() {accode, contract, m, y, exchange, buy, price, Qty, ae, dealer, inputby, delta, pwd, openclose}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Converts slot 0 to Boolean exactly as InputOrder does.
        ''' </summary>
        Public Function EndInputOrder(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' getOrderMessage sends inOrderNo as a String, like getMarginByOrderNo, and returns a
        ''' String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/getOrderMessage", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getOrderMessage(ByVal inOrderNo As String) As String
            Dim results() As Object = Me.Invoke("getOrderMessage", New Object() {inOrderNo})
            Return CType(results(0),String)
        End Function
        
        Public Function BegingetOrderMessage(ByVal inOrderNo As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getOrderMessage", New Object() {inOrderNo}, callback, asyncState)
        End Function
        
        Public Function EndgetOrderMessage(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetPassOCWarn takes userid and returns a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetPassOCWarn", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPassOCWarn(ByVal userid As String) As String
            Dim results() As Object = Me.Invoke("GetPassOCWarn", New Object() {userid})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetPassOCWarn(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetPassOCWarn", New Object() {userid}, callback, asyncState)
        End Function
        
        Public Function EndGetPassOCWarn(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetSystemMsg takes orderNo as a Long. The spelling orderNo differs from ApproveOrder's
        ''' orderno, and because XML element names are case-sensitive, the two operations carry
        ''' differently cased elements.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetSystemMsg", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSystemMsg(ByVal orderNo As Long) As String
            ' Boxes the Long into slot 0, and the serializer writes it as a long.
            Dim results() As Object = Me.Invoke("GetSystemMsg", New Object() {orderNo})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetSystemMsg(ByVal orderNo As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSystemMsg", New Object() {orderNo}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns slot 0 as a String.
        ''' </summary>
        Public Function EndGetSystemMsg(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' NewgetContracts takes no arguments and returns a String. NewgetContractsByCondition
        ''' further down sends code, month, year and callPut as well.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/NewgetContracts", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function NewgetContracts() As String
            Dim results() As Object = Me.Invoke("NewgetContracts", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginNewgetContracts(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("NewgetContracts", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndNewgetContracts(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' QuoteRequest sends contract before userid, the reverse of the userid-first order in
        ''' GetWatchList and CheckLoginOQ, so keep that order when editing the array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/QuoteRequest", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QuoteRequest(ByVal contract As String, ByVal userid As String) As String
            ' Example: QuoteRequest("C1", "u1") produces {"C1", "u1"}, written as contract then
            ' userid.
            Dim results() As Object = Me.Invoke("QuoteRequest", New Object() {contract, userid})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Keeps the same contract-then-userid order ahead of the async parameters.
        ''' </summary>
        Public Function BeginQuoteRequest(ByVal contract As String, ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("QuoteRequest", New Object() {contract, userid}, callback, asyncState)
        End Function
        
        Public Function EndQuoteRequest(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' RecoverOrders is keyed by accode, while RecoverAllOrders below is keyed by userid; both
        ''' return a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/RecoverOrders", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RecoverOrders(ByVal accode As String) As String
            Dim results() As Object = Me.Invoke("RecoverOrders", New Object() {accode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginRecoverOrders(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("RecoverOrders", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndRecoverOrders(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' RecoverAllOrders sends userid alone, so its request carries a userid element rather than
        ''' an accode element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/RecoverAllOrders", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RecoverAllOrders(ByVal userid As String) As String
            Dim results() As Object = Me.Invoke("RecoverAllOrders", New Object() {userid})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginRecoverAllOrders(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("RecoverAllOrders", New Object() {userid}, callback, asyncState)
        End Function
        
        Public Function EndRecoverAllOrders(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' ReduceOrder sends order_no as a Long, reduceQty as an Integer and withdrawby as a
        ''' String, and returns a Boolean. On the client side reduceQty is limited to the Integer
        ''' range, at most 2147483647.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/ReduceOrder", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReduceOrder(ByVal order_no As Long, ByVal reduceQty As Integer, ByVal withdrawby As String) As Boolean
            ' The three boxed values keep their own types, so the request carries long, int and
            ' string elements in that order.
            Dim results() As Object = Me.Invoke("ReduceOrder", New Object() {order_no, reduceQty, withdrawby})
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Takes the same three typed arguments first, then callback and asyncState.
        ''' </summary>
        Public Function BeginReduceOrder(ByVal order_no As Long, ByVal reduceQty As Integer, ByVal withdrawby As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ReduceOrder", New Object() {order_no, reduceQty, withdrawby}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Converts to Boolean as ReduceOrder does; a missing value gives False.
        ''' </summary>
        Public Function EndReduceOrder(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' checkStockTransfer sends six values and returns an Integer: accode, then type as an
        ''' Integer, then objFrom, objTo, stocknum and qty, all as strings. InputStockTransfer later
        ''' takes qty as an Integer instead, so a quantity travels as text here and as a number
        ''' there.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/checkStockTransfer", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function checkStockTransfer(ByVal accode As String, ByVal type As Integer, ByVal objFrom As String, ByVal objTo As String, ByVal stocknum As String, ByVal qty As String) As Integer
            ' Slot 1 holds the boxed Integer type and every other slot holds a String, so swapping
            ' any two string slots compiles but labels the values wrongly.
            Dim results() As Object = Me.Invoke("checkStockTransfer", New Object() {accode, type, objFrom, objTo, stocknum, qty})
            ' Nothing converts to 0, so a zero and an absent result look alike to the caller.
            Return CType(results(0),Integer)
        End Function
        
        Public Function BegincheckStockTransfer(ByVal accode As String, ByVal type As Integer, ByVal objFrom As String, ByVal objTo As String, ByVal stocknum As String, ByVal qty As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("checkStockTransfer", New Object() {accode, type, objFrom, objTo, stocknum, qty}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Uses the same Integer conversion as the blocking method.
        ''' </summary>
        Public Function EndcheckStockTransfer(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' RejectOrder has the same shape as ReduceOrder except that a String msg takes the place
        ''' of reduceQty: a Long order_no, then msg, then withdrawby, returning a Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/RejectOrder", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RejectOrder(ByVal order_no As Long, ByVal msg As String, ByVal withdrawby As String) As Boolean
            ' Slot 1 here is msg, a String, while the same slot in ReduceOrder is an Integer; the
            ' serializer follows each method's own parameter types.
            Dim results() As Object = Me.Invoke("RejectOrder", New Object() {order_no, msg, withdrawby})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginRejectOrder(ByVal order_no As Long, ByVal msg As String, ByVal withdrawby As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("RejectOrder", New Object() {order_no, msg, withdrawby}, callback, asyncState)
        End Function
        
        Public Function EndRejectOrder(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' RequestList takes userid and returns a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/RequestList", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestList(ByVal userid As String) As String
            Dim results() As Object = Me.Invoke("RequestList", New Object() {userid})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginRequestList(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("RequestList", New Object() {userid}, callback, asyncState)
        End Function
        
        Public Function EndRequestList(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' UpdateVersion sends userid then version and returns Object, so no CType is applied to
        ''' the response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/UpdateVersion", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateVersion(ByVal userid As String, ByVal version As String) As Object
            Dim results() As Object = Me.Invoke("UpdateVersion", New Object() {userid, version})
            ' Returns the raw slot value, which may be Nothing.
            Return results(0)
        End Function
        
        Public Function BeginUpdateVersion(ByVal userid As String, ByVal version As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateVersion", New Object() {userid, version}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the unconverted slot, as UpdateVersion does.
        ''' </summary>
        Public Function EndUpdateVersion(ByVal asyncResult As System.IAsyncResult) As Object
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return results(0)
        End Function
        
        ''' <summary>
        ''' WriteErrorLog sends userid, ErrorMsg and ErrorTime, all as strings, and returns an
        ''' unconverted Object. ErrorTime is text, so the caller chooses its format before calling.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/WriteErrorLog", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WriteErrorLog(ByVal userid As String, ByVal ErrorMsg As String, ByVal ErrorTime As String) As Object
            ' Puts the three strings in slots 0 to 2; no timestamp is added here.
            Dim results() As Object = Me.Invoke("WriteErrorLog", New Object() {userid, ErrorMsg, ErrorTime})
            Return results(0)
        End Function
        
        Public Function BeginWriteErrorLog(ByVal userid As String, ByVal ErrorMsg As String, ByVal ErrorTime As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("WriteErrorLog", New Object() {userid, ErrorMsg, ErrorTime}, callback, asyncState)
        End Function
        
        Public Function EndWriteErrorLog(ByVal asyncResult As System.IAsyncResult) As Object
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return results(0)
        End Function
        
        ''' <summary>
        ''' WriteErrorLog1 adds a fourth string, Status, after the three WriteErrorLog arguments and
        ''' is otherwise shaped the same.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/WriteErrorLog1", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WriteErrorLog1(ByVal userid As String, ByVal ErrorMsg As String, ByVal ErrorTime As String, ByVal Status As String) As Object
            ' Example: WriteErrorLog1("u1", "msg", "t1", "s1") yields a four-slot array with
            ' Status in slot 3.
            Dim results() As Object = Me.Invoke("WriteErrorLog1", New Object() {userid, ErrorMsg, ErrorTime, Status})
            Return results(0)
        End Function
        
        ''' <summary>
        ''' Takes the four strings, then callback and asyncState.
        ''' </summary>
        Public Function BeginWriteErrorLog1(ByVal userid As String, ByVal ErrorMsg As String, ByVal ErrorTime As String, ByVal Status As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("WriteErrorLog1", New Object() {userid, ErrorMsg, ErrorTime, Status}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns slot 0 without conversion.
        ''' </summary>
        Public Function EndWriteErrorLog1(ByVal asyncResult As System.IAsyncResult) As Object
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return results(0)
        End Function
        
        ''' <summary>
        ''' getCashFlow returns a Double. CType(Nothing, Double) is 0.0, so an absent value reads as
        ''' zero.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/getCashFlow", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getCashFlow(ByVal inAccode As String) As Double
            ' inAccode is alone in slot 0.
            Dim results() As Object = Me.Invoke("getCashFlow", New Object() {inAccode})
            Return CType(results(0),Double)
        End Function
        
        Public Function BegingetCashFlow(ByVal inAccode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getCashFlow", New Object() {inAccode}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Uses the same Double conversion as getCashFlow.
        ''' </summary>
        Public Function EndgetCashFlow(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' getLongPremium takes no arguments and returns a Double, unlike getPremium further down,
        ''' which takes inAccode.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/getLongPremium", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getLongPremium() As Double
            Dim results() As Object = Me.Invoke("getLongPremium", New Object(-1) {})
            Return CType(results(0),Double)
        End Function
        
        Public Function BegingetLongPremium(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getLongPremium", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Converts the reply to Double, giving 0.0 when the slot is empty.
        ''' </summary>
        Public Function EndgetLongPremium(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' getMargin returns a String, while getMarginTotal and getInitMarginTotal below return a
        ''' Double for the same inAccode input. Callers that need a number parse this one
        ''' themselves.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/getMargin", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getMargin(ByVal inAccode As String) As String
            Dim results() As Object = Me.Invoke("getMargin", New Object() {inAccode})
            Return CType(results(0),String)
        End Function
        
        Public Function BegingetMargin(ByVal inAccode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getMargin", New Object() {inAccode}, callback, asyncState)
        End Function
        
        Public Function EndgetMargin(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' getMarginTotal sends inAccode and converts the reply to Double; as with the other Double
        ''' operations, an absent value becomes 0.0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/getMarginTotal", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getMarginTotal(ByVal inAccode As String) As Double
            Dim results() As Object = Me.Invoke("getMarginTotal", New Object() {inAccode})
            Return CType(results(0),Double)
        End Function
        
        Public Function BegingetMarginTotal(ByVal inAccode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getMarginTotal", New Object() {inAccode}, callback, asyncState)
        End Function
        
        Public Function EndgetMarginTotal(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' getInitMarginTotal has the same shape as getMarginTotal, inAccode in and a Double out;
        ''' only the operation name differs.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/getInitMarginTotal", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getInitMarginTotal(ByVal inAccode As String) As Double
            Dim results() As Object = Me.Invoke("getInitMarginTotal", New Object() {inAccode})
            Return CType(results(0),Double)
        End Function
        
        Public Function BegingetInitMarginTotal(ByVal inAccode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getInitMarginTotal", New Object() {inAccode}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Converts to Double, giving 0.0 on Nothing.
        ''' </summary>
        Public Function EndgetInitMarginTotal(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' getAllStockValue returns a String for inAccode, like getStockValue earlier; the two are
        ''' told apart only by their operation names.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/getAllStockValue", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getAllStockValue(ByVal inAccode As String) As String
            Dim results() As Object = Me.Invoke("getAllStockValue", New Object() {inAccode})
            Return CType(results(0),String)
        End Function
        
        Public Function BegingetAllStockValue(ByVal inAccode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getAllStockValue", New Object() {inAccode}, callback, asyncState)
        End Function
        
        Public Function EndgetAllStockValue(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetStockInfo sends a version string. NewGetStockInfo later has the same signature under
        ''' another operation name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetStockInfo", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetStockInfo(ByVal version As String) As String
            Dim results() As Object = Me.Invoke("GetStockInfo", New Object() {version})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetStockInfo(ByVal version As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetStockInfo", New Object() {version}, callback, asyncState)
        End Function
        
        Public Function EndGetStockInfo(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' getStockAsset3 returns a String, whereas getStockAsset2 and getStockAsset below return a
        ''' Double for the same inAccode argument.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/getStockAsset3", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getStockAsset3(ByVal inAccode As String) As String
            Dim results() As Object = Me.Invoke("getStockAsset3", New Object() {inAccode})
            Return CType(results(0),String)
        End Function
        
        Public Function BegingetStockAsset3(ByVal inAccode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getStockAsset3", New Object() {inAccode}, callback, asyncState)
        End Function
        
        Public Function EndgetStockAsset3(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' getStockAsset2 converts its reply to Double, so an absent value gives 0.0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/getStockAsset2", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getStockAsset2(ByVal inAccode As String) As Double
            Dim results() As Object = Me.Invoke("getStockAsset2", New Object() {inAccode})
            Return CType(results(0),Double)
        End Function
        
        Public Function BegingetStockAsset2(ByVal inAccode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getStockAsset2", New Object() {inAccode}, callback, asyncState)
        End Function
        
        Public Function EndgetStockAsset2(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' getStockAsset, the last of the three asset operations, also takes inAccode alone and
        ''' returns a Double.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/getStockAsset", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getStockAsset(ByVal inAccode As String) As Double
            Dim results() As Object = Me.Invoke("getStockAsset", New Object() {inAccode})
            Return CType(results(0),Double)
        End Function
        
        Public Function BegingetStockAsset(ByVal inAccode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getStockAsset", New Object() {inAccode}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Uses the same Double conversion as getStockAsset.
        ''' </summary>
        Public Function EndgetStockAsset(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' getNetOutCoverQty sends inAccode then inStock and returns an Integer, which is 0 when
        ''' the response slot is empty.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/getNetOutCoverQty", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getNetOutCoverQty(ByVal inAccode As String, ByVal inStock As String) As Integer
            ' Example: getNetOutCoverQty("A1", "S1") builds {"A1", "S1"}. Both values are strings,
            ' so their order is the only thing separating them.
            Dim results() As Object = Me.Invoke("getNetOutCoverQty", New Object() {inAccode, inStock})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BegingetNetOutCoverQty(ByVal inAccode As String, ByVal inStock As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getNetOutCoverQty", New Object() {inAccode, inStock}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Uses the same Integer conversion as the blocking method.
        ''' </summary>
        Public Function EndgetNetOutCoverQty(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' getPremium takes inAccode and returns a Double, which is 0.0 when the slot is empty.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/getPremium", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getPremium(ByVal inAccode As String) As Double
            Dim results() As Object = Me.Invoke("getPremium", New Object() {inAccode})
            Return CType(results(0),Double)
        End Function
        
        Public Function BegingetPremium(ByVal inAccode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getPremium", New Object() {inAccode}, callback, asyncState)
        End Function
        
        Public Function EndgetPremium(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' getMarginBalance returns a String for inAccode, like getMargin.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/getMarginBalance", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getMarginBalance(ByVal inAccode As String) As String
            Dim results() As Object = Me.Invoke("getMarginBalance", New Object() {inAccode})
            Return CType(results(0),String)
        End Function
        
        Public Function BegingetMarginBalance(ByVal inAccode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getMarginBalance", New Object() {inAccode}, callback, asyncState)
        End Function
        
        Public Function EndgetMarginBalance(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' riskCheck sends six arguments and returns a Boolean: inAccode and inContract as strings,
        ''' inLong and inShort as Long, isClose as Boolean, and inOrderNo as Long.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/riskCheck", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function riskCheck(ByVal inAccode As String, ByVal inContract As String, ByVal inLong As Long, ByVal inShort As Long, ByVal isClose As Boolean, ByVal inOrderNo As Long) As Boolean
            ' Example: riskCheck("A1", "C1", 2, 0, False, 1001) fills slots 0 to 5 in that order.
            ' The literals 2 and 0 are widened to Long by the parameter types before boxing, so
            ' they are serialized as long values.
            Dim results() As Object = Me.Invoke("riskCheck", New Object() {inAccode, inContract, inLong, inShort, isClose, inOrderNo})
            ' Nothing becomes False, which looks the same as an explicit False.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Takes the six data arguments, then callback and asyncState.
        ''' </summary>
        Public Function BeginriskCheck(ByVal inAccode As String, ByVal inContract As String, ByVal inLong As Long, ByVal inShort As Long, ByVal isClose As Boolean, ByVal inOrderNo As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("riskCheck", New Object() {inAccode, inContract, inLong, inShort, isClose, inOrderNo}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Uses the same Boolean conversion as riskCheck.
        ''' </summary>
        Public Function EndriskCheck(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' NewGetStockInfo shares GetStockInfo's signature, version in and a String out. The name
        ''' strings below use the same spelling as the method, capital G included, unlike
        ''' NewgetContracts.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/NewGetStockInfo", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function NewGetStockInfo(ByVal version As String) As String
            Dim results() As Object = Me.Invoke("NewGetStockInfo", New Object() {version})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginNewGetStockInfo(ByVal version As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("NewGetStockInfo", New Object() {version}, callback, asyncState)
        End Function
        
        Public Function EndNewGetStockInfo(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' getMarginTable sends three strings, comm, month and pc, in that order, and returns a
        ''' String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/getMarginTable", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getMarginTable(ByVal comm As String, ByVal month As String, ByVal pc As String) As String
            ' Fills three string slots; the names comm, month and pc become the element names in
            ' the request.
            Dim results() As Object = Me.Invoke("getMarginTable", New Object() {comm, month, pc})
            Return CType(results(0),String)
        End Function
        
        Public Function BegingetMarginTable(ByVal comm As String, ByVal month As String, ByVal pc As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getMarginTable", New Object() {comm, month, pc}, callback, asyncState)
        End Function
        
        Public Function EndgetMarginTable(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetStockAcctDetails takes accode and returns a String. GetStockAcctDetails35 below has
        ''' the same signature under its own operation name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetStockAcctDetails", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetStockAcctDetails(ByVal accode As String) As String
            Dim results() As Object = Me.Invoke("GetStockAcctDetails", New Object() {accode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetStockAcctDetails(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetStockAcctDetails", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndGetStockAcctDetails(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetStockAcctDetails35 sends accode and returns a String. Its "GetStockAcctDetails35"
        ''' strings must match the method name, as for every operation in this class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetStockAcctDetails35", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetStockAcctDetails35(ByVal accode As String) As String
            Dim results() As Object = Me.Invoke("GetStockAcctDetails35", New Object() {accode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetStockAcctDetails35(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetStockAcctDetails35", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndGetStockAcctDetails35(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetHeartBeat takes no arguments and returns a String. It uses the same Url, timeout and
        ''' other base-class settings as every other call on this instance.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetHeartBeat", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHeartBeat() As String
            ' Like any Invoke call, this blocks the calling thread until the reply arrives or the
            ' base class's timeout elapses.
            Dim results() As Object = Me.Invoke("GetHeartBeat", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The asynchronous form avoids tying up the calling thread while the request is in flight.
        ''' </summary>
        Public Function BeginGetHeartBeat(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetHeartBeat", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetHeartBeat(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetEXEInfo takes no arguments and returns a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetEXEInfo", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetEXEInfo() As String
            Dim results() As Object = Me.Invoke("GetEXEInfo", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetEXEInfo(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetEXEInfo", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetEXEInfo(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetLauncherInfo takes no arguments and returns a String, the same shape as GetEXEInfo.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetLauncherInfo", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLauncherInfo() As String
            Dim results() As Object = Me.Invoke("GetLauncherInfo", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetLauncherInfo(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetLauncherInfo", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetLauncherInfo(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetInterestRate takes no arguments and returns a Double. An absent value converts to
        ''' 0.0, which a caller cannot tell apart from a real zero.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetInterestRate", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetInterestRate() As Double
            Dim results() As Object = Me.Invoke("GetInterestRate", New Object(-1) {})
            Return CType(results(0),Double)
        End Function
        
        Public Function BeginGetInterestRate(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetInterestRate", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Uses the same Double conversion as the blocking method.
        ''' </summary>
        Public Function EndGetInterestRate(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' GetSuvNote takes accode and returns a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetSuvNote", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSuvNote(ByVal accode As String) As String
            Dim results() As Object = Me.Invoke("GetSuvNote", New Object() {accode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetSuvNote(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSuvNote", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndGetSuvNote(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' InputStockTransfer sends nine values and returns an Integer: accode, type as Integer,
        ''' ifrom, ito, stockno, qty as Integer, status, inputter and withdrawby.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/InputStockTransfer", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InputStockTransfer(ByVal accode As String, ByVal type As Integer, ByVal ifrom As String, ByVal ito As String, ByVal stockno As String, ByVal qty As Integer, ByVal status As String, ByVal inputter As String, ByVal withdrawby As String) As Integer
            ' Example: a type of 1 and a qty of 100 occupy slots 1 and 5 as boxed Integers, and
            ' the seven strings fill the remaining slots. Reordering the strings among themselves
            ' compiles but attaches them to the wrong elements.
            Dim results() As Object = Me.Invoke("InputStockTransfer", New Object() {accode, type, ifrom, ito, stockno, qty, status, inputter, withdrawby})
            ' CType(Nothing, Integer) gives 0.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Takes the nine data arguments in the same order, then callback and asyncState.
        ''' </summary>
        Public Function BeginInputStockTransfer(ByVal accode As String, ByVal type As Integer, ByVal ifrom As String, ByVal ito As String, ByVal stockno As String, ByVal qty As Integer, ByVal status As String, ByVal inputter As String, ByVal withdrawby As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("InputStockTransfer", New Object() {accode, type, ifrom, ito, stockno, qty, status, inputter, withdrawby}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Uses the same Integer conversion as InputStockTransfer.
        ''' </summary>
        Public Function EndInputStockTransfer(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' CancelStockTransfer sends ref_no and withdrawby, both as strings, and returns a Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/CancelStockTransfer", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CancelStockTransfer(ByVal ref_no As String, ByVal withdrawby As String) As Boolean
            Dim results() As Object = Me.Invoke("CancelStockTransfer", New Object() {ref_no, withdrawby})
            ' Returns False when the slot is Nothing.
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginCancelStockTransfer(ByVal ref_no As String, ByVal withdrawby As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CancelStockTransfer", New Object() {ref_no, withdrawby}, callback, asyncState)
        End Function
        
        Public Function EndCancelStockTransfer(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' GetTransferLog takes accode, where GetAllTransferLog takes userid, and returns a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetTransferLog", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTransferLog(ByVal accode As String) As String
            Dim results() As Object = Me.Invoke("GetTransferLog", New Object() {accode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetTransferLog(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetTransferLog", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndGetTransferLog(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' CheckLoginOQ sends userid and pwd but, unlike CheckLogin and CheckLogin2, no
        ''' computerName; it returns a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/CheckLoginOQ", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckLoginOQ(ByVal userid As String, ByVal pwd As String) As String
            ' Fills two string slots, with userid first.
            Dim results() As Object = Me.Invoke("CheckLoginOQ", New Object() {userid, pwd})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginCheckLoginOQ(ByVal userid As String, ByVal pwd As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckLoginOQ", New Object() {userid, pwd}, callback, asyncState)
        End Function
        
        Public Function EndCheckLoginOQ(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetActiveAC takes no arguments and returns a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetActiveAC", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetActiveAC() As String
            Dim results() As Object = Me.Invoke("GetActiveAC", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetActiveAC(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetActiveAC", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetActiveAC(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetSpecialPositions takes no arguments and returns a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetSpecialPositions", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSpecialPositions() As String
            Dim results() As Object = Me.Invoke("GetSpecialPositions", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetSpecialPositions(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSpecialPositions", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetSpecialPositions(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetMarketStatus takes no arguments and returns a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetMarketStatus", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMarketStatus() As String
            Dim results() As Object = Me.Invoke("GetMarketStatus", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetMarketStatus(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetMarketStatus", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetMarketStatus(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' NewgetContractsByCondition sends code, month, year and callPut, all as strings, and
        ''' returns a String. year and month travel as text, so their formatting is the caller's
        ''' choice.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/NewgetContractsByCondition", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function NewgetContractsByCondition(ByVal code As String, ByVal month As String, ByVal year As String, ByVal callPut As String) As String
            ' Example: NewgetContractsByCondition("c1", "m1", "y1", "x") fills slots 0 to 3 in
            ' that order, each written under its parameter's name.
            Dim results() As Object = Me.Invoke("NewgetContractsByCondition", New Object() {code, month, year, callPut})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes the same four strings, then callback and asyncState.
        ''' </summary>
        Public Function BeginNewgetContractsByCondition(ByVal code As String, ByVal month As String, ByVal year As String, ByVal callPut As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("NewgetContractsByCondition", New Object() {code, month, year, callPut}, callback, asyncState)
        End Function
        
        Public Function EndNewgetContractsByCondition(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetWatchList sends userid then page, both as strings; page is text, not a number, on
        ''' this side.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetWatchList", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWatchList(ByVal userid As String, ByVal page As String) As String
            Dim results() As Object = Me.Invoke("GetWatchList", New Object() {userid, page})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetWatchList(ByVal userid As String, ByVal page As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetWatchList", New Object() {userid, page}, callback, asyncState)
        End Function
        
        Public Function EndGetWatchList(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetWatchListPrice sends one string, contractList, and passes it through untouched, so
        ''' any formatting of the list inside it is the caller's job.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetWatchListPrice", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWatchListPrice(ByVal contractList As String) As String
            Dim results() As Object = Me.Invoke("GetWatchListPrice", New Object() {contractList})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetWatchListPrice(ByVal contractList As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetWatchListPrice", New Object() {contractList}, callback, asyncState)
        End Function
        
        Public Function EndGetWatchListPrice(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' DeleteStockWatchList and AddStockWatchList below share the signature userid, pageNum,
        ''' contract, all strings, and both return a String. The operation name string is all that
        ''' separates adding from deleting, so check it when editing either one.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/DeleteStockWatchList", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteStockWatchList(ByVal userid As String, ByVal pageNum As String, ByVal contract As String) As String
            ' Fills three slots in the order userid, pageNum, contract.
            Dim results() As Object = Me.Invoke("DeleteStockWatchList", New Object() {userid, pageNum, contract})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginDeleteStockWatchList(ByVal userid As String, ByVal pageNum As String, ByVal contract As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeleteStockWatchList", New Object() {userid, pageNum, contract}, callback, asyncState)
        End Function
        
        Public Function EndDeleteStockWatchList(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' AddStockWatchList sends the same three strings, in the same order, as
        ''' DeleteStockWatchList.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/AddStockWatchList", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddStockWatchList(ByVal userid As String, ByVal pageNum As String, ByVal contract As String) As String
            Dim results() As Object = Me.Invoke("AddStockWatchList", New Object() {userid, pageNum, contract})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginAddStockWatchList(ByVal userid As String, ByVal pageNum As String, ByVal contract As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AddStockWatchList", New Object() {userid, pageNum, contract}, callback, asyncState)
        End Function
        
        Public Function EndAddStockWatchList(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetContract5TickPrice sends one contract string and returns a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/GetContract5TickPrice", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetContract5TickPrice(ByVal contract As String) As String
            Dim results() As Object = Me.Invoke("GetContract5TickPrice", New Object() {contract})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetContract5TickPrice(ByVal contract As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetContract5TickPrice", New Object() {contract}, callback, asyncState)
        End Function
        
        Public Function EndGetContract5TickPrice(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' InputOrderMobile takes the InputOrder parameter list without pwd, thirteen arguments in
        ''' all, and returns a Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/InputOrderMobile", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InputOrderMobile(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal Qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal openclose As Integer) As Boolean
            ' The slots match InputOrder up to delta at 11, then openclose moves from slot 13 to
            ' slot 12 because pwd is absent. Copying InputOrder's array here would add a
            ' fourteenth slot that this method does not declare.
            Dim results() As Object = Me.Invoke("InputOrderMobile", New Object() {accode, contract, m, y, exchange, buy, price, Qty, ae, dealer, inputby, delta, openclose})
            ' Returns False when the response slot is Nothing.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Takes the thirteen order arguments, then callback and asyncState.
        ''' </summary>
        Public Function BeginInputOrderMobile(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal Qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal openclose As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("InputOrderMobile", New Object() {accode, contract, m, y, exchange, buy, price, Qty, ae, dealer, inputby, delta, openclose}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Uses the same Boolean conversion as InputOrderMobile.
        ''' </summary>
        Public Function EndInputOrderMobile(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' CheckOCByContractMobile sends five strings, contract, side, openClose, qty and accode,
        ''' and returns a String. accode comes last here, unlike InputOrderMobile, which leads with
        ''' it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RM_OATS/RM/CheckOCByContractMobile", RequestNamespace:="http://tempuri.org/RM_OATS/RM", ResponseNamespace:="http://tempuri.org/RM_OATS/RM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckOCByContractMobile(ByVal contract As String, ByVal side As String, ByVal openClose As String, ByVal qty As String, ByVal accode As String) As String
            ' Example: CheckOCByContractMobile("c1", "s1", "o1", "10", "a1") places "a1" in slot
            ' 4, and qty travels as the text "10", not as an integer.
            Dim results() As Object = Me.Invoke("CheckOCByContractMobile", New Object() {contract, side, openClose, qty, accode})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes the five strings, then callback and asyncState.
        ''' </summary>
        Public Function BeginCheckOCByContractMobile(ByVal contract As String, ByVal side As String, ByVal openClose As String, ByVal qty As String, ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckOCByContractMobile", New Object() {contract, side, openClose, qty, accode}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Converts slot 0 to String, as the blocking method does.
        ''' </summary>
        Public Function EndCheckOCByContractMobile(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
    End Class
    
End Namespace
