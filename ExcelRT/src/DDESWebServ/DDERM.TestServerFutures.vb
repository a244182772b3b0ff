' Exposes a remote SOAP web service to this program as ordinary VB functions, each sending one
' named operation over HTTP and returning the single value the service replies with. Every
' operation follows one pattern: a blocking function that calls the inherited Invoke, plus a
' Begin/End pair that splits the same call into BeginInvoke and EndInvoke for asynchronous use.
' The string passed to Invoke or BeginInvoke names the proxy method whose
' SoapDocumentMethodAttribute describes the message, so that method name, its attribute and the
' string must stay in step. Endpoint URL, credentials and timeout live in the inherited
' SoapHttpClientProtocol state, which every call on one instance shares. Option Strict Off lets
' implicit narrowing and late binding compile here, though each conversion below is written out
' with CType.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace DDESWebServ
    
    Partial Public Class DDERM
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Document/literal wrapped binding: the request is one element named after the operation
        ''' in the request namespace, and each VB parameter becomes a child element of that name, so
        ''' renaming a parameter changes the XML the server receives. The first attribute argument
        ''' is the SOAPAction header sent with the request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_SynTime", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_SynTime() As String
            ' Invoke looks up this method's attribute by the name given, serializes the argument
            ' array, posts it and blocks until the reply arrives; a server fault surfaces as a
            ' SoapException and a transport failure as a WebException. New Object(-1) {} is a
            ' zero-length array because the operation takes no parameters.
            Dim results() As Object = Me.Invoke("FATS_SynTime", New Object(-1) {})
            ' results holds the deserialized return value first, followed by any ByRef or out
            ' values; with no ByRef parameters only index 0 is used, and CType to String leaves
            ' Nothing as Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking and returns at once; callback runs when the
        ''' reply or a failure arrives, and asyncState comes back through IAsyncResult.AsyncState so
        ''' a caller can tell several pending calls apart.
        ''' </summary>
        Public Function BeginFATS_SynTime(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FATS_SynTime", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must be given the IAsyncResult returned by BeginFATS_SynTime; EndInvoke waits if the
        ''' call is still running and rethrows any fault or transport error raised meanwhile, so
        ''' errors on the asynchronous path appear here rather than in Begin.
        ''' </summary>
        Public Function EndFATS_SynTime(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Same binding as FATS_SynTime with its own SOAPAction and wrapper element; the server
        ''' dispatches on these, so the operation name must match the one the service publishes.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GFATS_GetContracts", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GFATS_GetContracts() As String
            ' No parameters, so the request wrapper element is empty; the reply is one string
            ' whose content this proxy passes through without interpreting.
            Dim results() As Object = Me.Invoke("GFATS_GetContracts", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GFATS_GetContracts; pair it with EndGFATS_GetContracts to collect
        ''' the string.
        ''' </summary>
        Public Function BeginGFATS_GetContracts(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GFATS_GetContracts", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Casts the first result to String exactly as the blocking version does, so both paths
        ''' return the same value for the same reply.
        ''' </summary>
        Public Function EndGFATS_GetContracts(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GFATS_GetStockFutureName", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GFATS_GetStockFutureName() As String
            ' Parameterless call like the two above; the whole reply is the returned string.
            Dim results() As Object = Me.Invoke("GFATS_GetStockFutureName", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' callback and asyncState are not sent to the server; only the empty argument array
        ''' becomes the message body.
        ''' </summary>
        Public Function BeginGFATS_GetStockFutureName(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GFATS_GetStockFutureName", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGFATS_GetStockFutureName(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' UserID is serialized as a child element named UserID, so the server matches it by that
        ''' element name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GFATS_GetPermission", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GFATS_GetPermission(ByVal UserID As String) As String
            ' A one-element array maps by position onto the single declared parameter.
            Dim results() As Object = Me.Invoke("GFATS_GetPermission", New Object() {UserID})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The user ID is captured into the argument array at Begin time, so changing the caller's
        ''' variable afterwards does not alter the request already started.
        ''' </summary>
        Public Function BeginGFATS_GetPermission(ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GFATS_GetPermission", New Object() {UserID}, callback, asyncState)
        End Function
        
        Public Function EndGFATS_GetPermission(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Same single UserID parameter as GFATS_GetPermission but the reply is typed as an Integer
        ''' (xs:int) instead of a string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GFATS_GetMaxDContract", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GFATS_GetMaxDContract(ByVal UserID As String) As Integer
            ' The serializer reads the reply using this method's Integer return type, so
            ' results(0) already holds a boxed Integer.
            Dim results() As Object = Me.Invoke("GFATS_GetMaxDContract", New Object() {UserID})
            ' CType here only unboxes; a reply outside the 32-bit range would fail during
            ' deserialization inside Invoke, before this line runs.
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginGFATS_GetMaxDContract(ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GFATS_GetMaxDContract", New Object() {UserID}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the same Integer as the blocking call, unboxed from the first result.
        ''' </summary>
        Public Function EndGFATS_GetMaxDContract(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GFATS_GetAcct", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GFATS_GetAcct(ByVal UserID As String) As String
            ' Sends UserID and returns the server's string reply unchanged.
            Dim results() As Object = Me.Invoke("GFATS_GetAcct", New Object() {UserID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGFATS_GetAcct(ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GFATS_GetAcct", New Object() {UserID}, callback, asyncState)
        End Function
        
        Public Function EndGFATS_GetAcct(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Two parameters become two child elements, Source then Location, under the wrapper
        ''' element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GFATS_GetWDSIP", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GFATS_GetWDSIP(ByVal Source As String, ByVal Location As String) As String
            ' Values map onto the declared parameters by array position, so the array order must
            ' match the signature; swapping Source and Location here would send each value under
            ' the other's element name.
            Dim results() As Object = Me.Invoke("GFATS_GetWDSIP", New Object() {Source, Location})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGFATS_GetWDSIP(ByVal Source As String, ByVal Location As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The array order must match the synchronous call, since both paths share one message
            ' description.
            Return Me.BeginInvoke("GFATS_GetWDSIP", New Object() {Source, Location}, callback, asyncState)
        End Function
        
        Public Function EndGFATS_GetWDSIP(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Unpacks the string reply exactly as GFATS_GetWDSIP does.
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GFATS_RequestList", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GFATS_RequestList(ByVal UserID As String) As String
            ' Single UserID element in, one string out.
            Dim results() As Object = Me.Invoke("GFATS_RequestList", New Object() {UserID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGFATS_RequestList(ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GFATS_RequestList", New Object() {UserID}, callback, asyncState)
        End Function
        
        Public Function EndGFATS_RequestList(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sixteen parameters whose VB types fix the schema types on the wire: price as xs:double,
        ''' qty as xs:long, m, y, buy, dealer, delta and ordertype as xs:int, and the rest as
        ''' strings. Changing a parameter's type changes the message the server must parse.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GFATS_ReInputOrder", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GFATS_ReInputOrder(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal pwd As String, ByVal ordertype As Integer, ByVal uniquekey As String, ByVal inputsource As String) As Long
            ' All sixteen values are listed in declaration order; inserting or reordering a
            ' parameter requires the same change here, in the Begin method's array, and in the
            ' signatures of both.
            Dim results() As Object = Me.Invoke("GFATS_ReInputOrder", New Object() {accode, contract, m, y, exchange, buy, price, qty, ae, dealer, inputby, delta, pwd, ordertype, uniquekey, inputsource})
            ' The server's reply is read as a 64-bit Long, matching the Long return type.
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' The first sixteen parameters form the message; callback and asyncState, appended after
        ''' them, stay on the client.
        ''' </summary>
        Public Function BeginGFATS_ReInputOrder(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal pwd As String, ByVal ordertype As Integer, ByVal uniquekey As String, ByVal inputsource As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GFATS_ReInputOrder", New Object() {accode, contract, m, y, exchange, buy, price, qty, ae, dealer, inputby, delta, pwd, ordertype, uniquekey, inputsource}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the same Long the blocking call returns, after EndInvoke rethrows any failure.
        ''' </summary>
        Public Function EndGFATS_ReInputOrder(ByVal asyncResult As System.IAsyncResult) As Long
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Shares GFATS_ReInputOrder's parameter list and types exactly; only the operation name
        ''' and SOAPAction differ, so the server tells the two apart solely by that name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GFATS_InputOrder", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GFATS_InputOrder(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal pwd As String, ByVal ordertype As Integer, ByVal uniquekey As String, ByVal inputsource As String) As Long
            ' Argument order matches the signature above and the GFATS_ReInputOrder array, so the
            ' two requests differ only in their wrapper element.
            Dim results() As Object = Me.Invoke("GFATS_InputOrder", New Object() {accode, contract, m, y, exchange, buy, price, qty, ae, dealer, inputby, delta, pwd, ordertype, uniquekey, inputsource})
            Return CType(results(0),Long)
        End Function
        
        Public Function BeginGFATS_InputOrder(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal pwd As String, ByVal ordertype As Integer, ByVal uniquekey As String, ByVal inputsource As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Keep this array identical in order to the one in GFATS_InputOrder so both paths send
            ' the same body.
            Return Me.BeginInvoke("GFATS_InputOrder", New Object() {accode, contract, m, y, exchange, buy, price, qty, ae, dealer, inputby, delta, pwd, ordertype, uniquekey, inputsource}, callback, asyncState)
        End Function
        
        Public Function EndGFATS_InputOrder(ByVal asyncResult As System.IAsyncResult) As Long
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Unboxes the Long result from the first element.
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' EditPrice and WithOSOrder are Integers rather than Booleans, so they travel as xs:int
        ''' numbers whose meaning the server defines; price travels as xs:double.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GFATS_GetSpan_LongOptionsPositions", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GFATS_GetSpan_LongOptionsPositions(ByVal accode As String, ByVal contract As String, ByVal price As Double, ByVal EditPrice As Integer, ByVal WithOSOrder As Integer) As Double
            ' Five values in declaration order: accode, contract, price, EditPrice, WithOSOrder.
            Dim results() As Object = Me.Invoke("GFATS_GetSpan_LongOptionsPositions", New Object() {accode, contract, price, EditPrice, WithOSOrder})
            ' The reply is read as xs:double and unboxed to Double.
            Return CType(results(0),Double)
        End Function
        
        Public Function BeginGFATS_GetSpan_LongOptionsPositions(ByVal accode As String, ByVal contract As String, ByVal price As Double, ByVal EditPrice As Integer, ByVal WithOSOrder As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GFATS_GetSpan_LongOptionsPositions", New Object() {accode, contract, price, EditPrice, WithOSOrder}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Same Double unboxing as the blocking call.
        ''' </summary>
        Public Function EndGFATS_GetSpan_LongOptionsPositions(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GFATS_Equity_LongOptions", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GFATS_Equity_LongOptions(ByVal accode As String) As Double
            ' One accode element in, a Double out.
            Dim results() As Object = Me.Invoke("GFATS_Equity_LongOptions", New Object() {accode})
            Return CType(results(0),Double)
        End Function
        
        Public Function BeginGFATS_Equity_LongOptions(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GFATS_Equity_LongOptions", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndGFATS_Equity_LongOptions(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' D is sent as an xs:int element named D alongside accode.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GFATS_GetSpan", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GFATS_GetSpan(ByVal accode As String, ByVal D As Integer) As Double
            ' accode goes first and D second, matching the declared order.
            Dim results() As Object = Me.Invoke("GFATS_GetSpan", New Object() {accode, D})
            Return CType(results(0),Double)
        End Function
        
        Public Function BeginGFATS_GetSpan(ByVal accode As String, ByVal D As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GFATS_GetSpan", New Object() {accode, D}, callback, asyncState)
        End Function
        
        Public Function EndGFATS_GetSpan(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' Same accode-only request shape as GFATS_Equity_LongOptions but a different operation, so
        ''' the server may compute a different figure.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GFATS_Equity", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GFATS_Equity(ByVal accode As String) As Double
            Dim results() As Object = Me.Invoke("GFATS_Equity", New Object() {accode})
            Return CType(results(0),Double)
        End Function
        
        Public Function BeginGFATS_Equity(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GFATS_Equity", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndGFATS_Equity(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' Same accode and D parameters as GFATS_GetSpan; only the operation name and SOAPAction
        ''' distinguish the two requests.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GFATS_GetSpan_RollOrder", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GFATS_GetSpan_RollOrder(ByVal accode As String, ByVal D As Integer) As Double
            ' Argument order matches GFATS_GetSpan, so a caller can switch between the two by
            ' changing only the method called.
            Dim results() As Object = Me.Invoke("GFATS_GetSpan_RollOrder", New Object() {accode, D})
            Return CType(results(0),Double)
        End Function
        
        Public Function BeginGFATS_GetSpan_RollOrder(ByVal accode As String, ByVal D As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GFATS_GetSpan_RollOrder", New Object() {accode, D}, callback, asyncState)
        End Function
        
        Public Function EndGFATS_GetSpan_RollOrder(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' order_no is a 64-bit Long while reduceQty is a 32-bit Integer; under Option Strict Off a
        ''' caller passing a Long quantity compiles, and the implicit narrowing throws an
        ''' OverflowException at run time if the value is out of Integer range.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GFATS_ReduceOrder_DDE", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GFATS_ReduceOrder_DDE(ByVal order_no As Long, ByVal reduceQty As Integer, ByVal withdrawBy As String) As String
            ' The three values keep their declared order; withdrawBy is sent as a string element.
            Dim results() As Object = Me.Invoke("GFATS_ReduceOrder_DDE", New Object() {order_no, reduceQty, withdrawBy})
            ' The outcome comes back as a string rather than a number, left for the caller to
            ' read.
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGFATS_ReduceOrder_DDE(ByVal order_no As Long, ByVal reduceQty As Integer, ByVal withdrawBy As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GFATS_ReduceOrder_DDE", New Object() {order_no, reduceQty, withdrawBy}, callback, asyncState)
        End Function
        
        Public Function EndGFATS_ReduceOrder_DDE(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Single accode element; the string reply is returned as is.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GFATS_RecoverOrders", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GFATS_RecoverOrders(ByVal accode As String) As String
            Dim results() As Object = Me.Invoke("GFATS_RecoverOrders", New Object() {accode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGFATS_RecoverOrders(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GFATS_RecoverOrders", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndGFATS_RecoverOrders(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' dayTrade is a String rather than a Boolean, so whatever text the caller passes is sent
        ''' verbatim for the server to interpret.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GFATS_GetAvgPrice", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GFATS_GetAvgPrice(ByVal accode As String, ByVal dayTrade As String) As String
            ' accode first, dayTrade second, matching the signature.
            Dim results() As Object = Me.Invoke("GFATS_GetAvgPrice", New Object() {accode, dayTrade})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGFATS_GetAvgPrice(ByVal accode As String, ByVal dayTrade As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GFATS_GetAvgPrice", New Object() {accode, dayTrade}, callback, asyncState)
        End Function
        
        Public Function EndGFATS_GetAvgPrice(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GFATS_GetAllBalance_MultiCurr", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GFATS_GetAllBalance_MultiCurr(ByVal accode As String) As String
            ' accode-only request returning one string.
            Dim results() As Object = Me.Invoke("GFATS_GetAllBalance_MultiCurr", New Object() {accode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGFATS_GetAllBalance_MultiCurr(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GFATS_GetAllBalance_MultiCurr", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndGFATS_GetAllBalance_MultiCurr(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The return type is Object, so the reply is not cast; its runtime type depends on what
        ''' the serializer builds from the response element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GFATS_GetSpan1_MultiCurr", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GFATS_GetSpan1_MultiCurr(ByVal accode As String) As Object
            ' results(0) is returned as is, so callers must check its runtime type before using
            ' it.
            Dim results() As Object = Me.Invoke("GFATS_GetSpan1_MultiCurr", New Object() {accode})
            Return results(0)
        End Function
        
        Public Function BeginGFATS_GetSpan1_MultiCurr(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GFATS_GetSpan1_MultiCurr", New Object() {accode}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the same uncast Object as the blocking call, so callers of both paths need the
        ''' same type checks.
        ''' </summary>
        Public Function EndGFATS_GetSpan1_MultiCurr(ByVal asyncResult As System.IAsyncResult) As Object
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return results(0)
        End Function
        
        ''' <summary>
        ''' Four string parameters, each sent as its own child element named after the parameter.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/LogRequestContract", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LogRequestContract(ByVal UserID As String, ByVal Contract As String, ByVal Category As String, ByVal FeederName As String) As String
            ' Values map by position: UserID, Contract, Category, FeederName.
            Dim results() As Object = Me.Invoke("LogRequestContract", New Object() {UserID, Contract, Category, FeederName})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The returned IAsyncResult is the only handle on this request; completion can be observed
        ''' through the callback or its wait handle, and the reply and any error are obtained only
        ''' by passing it to the inherited EndInvoke.
        ''' </summary>
        Public Function BeginLogRequestContract(ByVal UserID As String, ByVal Contract As String, ByVal Category As String, ByVal FeederName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("LogRequestContract", New Object() {UserID, Contract, Category, FeederName}, callback, asyncState)
        End Function
        
    End Class
    
End Namespace
