' Exposes a client proxy for a remote SOAP web service. Each remote operation appears as a
' blocking method that calls the inherited Invoke, and as a Begin/End pair that runs the same call
' asynchronously through BeginInvoke and EndInvoke. Every call packs its arguments into an object
' array in declared order, and the base class serializes them as bare literal document elements.
' The reply comes back as an object array whose first slot is cast to the declared return type.
' Nothing is stored here beyond what the inherited protocol holds, such as its Url and Timeout, so
' every method on one instance shares those settings.
Namespace DDESWebServ

    Partial Public Class DDERM
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Starts the operation without blocking. The name string must equal the name of the
        ''' synchronous proxy method that carries the SOAP attribute, because the base class looks
        ''' up the message layout by that name, and a name it cannot resolve makes the call throw.
        ''' </summary>
        Public Function BeginOATS_getStockValue(ByVal inAccode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The callback runs when the reply arrives. The asyncState object is handed back
            ' unchanged through the AsyncState property of the returned IAsyncResult, so a caller
            ' can use it to tell concurrent calls apart.
            Return Me.BeginInvoke("OATS_getStockValue", New Object() {inAccode}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Completes a call begun by BeginOATS_getStockValue and must receive that method's
        ''' IAsyncResult. If the reply has not arrived yet, this blocks until it does, and a fault
        ''' returned by the service is raised here rather than in the Begin method.
        ''' </summary>
        Public Function EndOATS_getStockValue(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The return value sits in slot 0 of the reply array. A Nothing there stays Nothing,
            ' since the target type is String, so callers must be ready for a null result.
            Return CType(results(0), String)
        End Function

        ''' <summary>
        ''' Literal use with Bare style sends inAccode as a direct child of the SOAP body, with no
        ''' wrapper element named after the operation. The first attribute argument is the
        ''' SOAPAction header value, and the two namespaces qualify the request and response
        ''' elements; all three must match what the service expects.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_getStockAsset2", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function OATS_getStockAsset2(ByVal inAccode As String) As Double
            ' Invoke blocks the calling thread until the service replies or the inherited timeout
            ' expires, so calling it from a UI thread freezes that thread for the whole round
            ' trip.
            Dim results() As Object = Me.Invoke("OATS_getStockAsset2", New Object() {inAccode})
            ' CType from Object to Double turns a Nothing reply into 0, so an empty answer reads
            ' the same as a real zero.
            Return CType(results(0), Double)
        End Function

        ''' <summary>
        ''' Same call as OATS_getStockAsset2, but it returns at once and the result is collected
        ''' later through EndOATS_getStockAsset2.
        ''' </summary>
        Public Function BeginOATS_getStockAsset2(ByVal inAccode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("OATS_getStockAsset2", New Object() {inAccode}, callback, asyncState)
        End Function

        Public Function EndOATS_getStockAsset2(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Uses the same slot-0 conversion as the blocking form, so both paths give the same
            ' Double for the same reply, including 0 for Nothing.
            Return CType(results(0), Double)
        End Function

        ''' <summary>
        ''' This uses the same bare literal binding as the other operations. Changing the action
        ''' string or either namespace alters the message on the wire, not just the local metadata.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_getMargin", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function OATS_getMargin(ByVal inAccode As String) As String
            ' The service answers with text rather than a number, so any parsing or formatting of
            ' the value is left to the caller.
            Dim results() As Object = Me.Invoke("OATS_getMargin", New Object() {inAccode})
            Return CType(results(0), String)
        End Function

        ''' <summary>
        ''' Asynchronous form of OATS_getMargin; the argument array is built exactly as in the
        ''' blocking call.
        ''' </summary>
        Public Function BeginOATS_getMargin(ByVal inAccode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("OATS_getMargin", New Object() {inAccode}, callback, asyncState)
        End Function

        Public Function EndOATS_getMargin(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' A Nothing reply passes through as Nothing, because converting to String does not
            ' substitute an empty string.
            Return CType(results(0), String)
        End Function

        ''' <summary>
        ''' The action string and namespaces follow the same pattern as every other operation, with
        ''' the operation name appended to the action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_CheckHedgedAccount", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function OATS_CheckHedgedAccount(ByVal inAccode As String) As Boolean
            Dim results() As Object = Me.Invoke("OATS_CheckHedgedAccount", New Object() {inAccode})
            ' A Nothing reply converts to False, so a missing value cannot be told apart from a
            ' negative answer.
            Return CType(results(0), Boolean)
        End Function

        Public Function BeginOATS_CheckHedgedAccount(ByVal inAccode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The returned IAsyncResult must later be passed to EndOATS_CheckHedgedAccount; that
            ' End call is where the Boolean is produced and where a fault is raised.
            Return Me.BeginInvoke("OATS_CheckHedgedAccount", New Object() {inAccode}, callback, asyncState)
        End Function

        Public Function EndOATS_CheckHedgedAccount(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_getHedgedMargin", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function OATS_getHedgedMargin(ByVal inAccode As String) As String
            ' Single-argument call like OATS_getMargin, sent under its own operation name and
            ' returning the reply as text.
            Dim results() As Object = Me.Invoke("OATS_getHedgedMargin", New Object() {inAccode})
            Return CType(results(0), String)
        End Function

        Public Function BeginOATS_getHedgedMargin(ByVal inAccode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("OATS_getHedgedMargin", New Object() {inAccode}, callback, asyncState)
        End Function

        Public Function EndOATS_getHedgedMargin(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_getHedgedMarginOS", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function OATS_getHedgedMarginOS(ByVal inAccode As String, ByVal neworderno As Integer) As String
            ' The array order must match this method's parameter order, since the serializer pairs
            ' values with parameters by position. Here inAccode goes first and neworderno second.
            Dim results() As Object = Me.Invoke("OATS_getHedgedMarginOS", New Object() {inAccode, neworderno})
            Return CType(results(0), String)
        End Function

        Public Function BeginOATS_getHedgedMarginOS(ByVal inAccode As String, ByVal neworderno As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The Begin signature places callback and asyncState after the service arguments; the
            ' array it sends is identical to the blocking form's.
            Return Me.BeginInvoke("OATS_getHedgedMarginOS", New Object() {inAccode, neworderno}, callback, asyncState)
        End Function

        Public Function EndOATS_getHedgedMarginOS(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The text result is returned as is, so an empty or Nothing reply reaches the caller
            ' unchanged.
            Return CType(results(0), String)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_getMarginTotal", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function OATS_getMarginTotal(ByVal inAccode As String) As Double
            ' Returns a Double directly, unlike OATS_getMargin, which returns text; a Nothing
            ' reply therefore becomes 0 instead of Nothing.
            Dim results() As Object = Me.Invoke("OATS_getMarginTotal", New Object() {inAccode})
            Return CType(results(0), Double)
        End Function

        Public Function BeginOATS_getMarginTotal(ByVal inAccode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous counterpart that shares the blocking call's argument layout and action
            ' string.
            Return Me.BeginInvoke("OATS_getMarginTotal", New Object() {inAccode}, callback, asyncState)
        End Function

        Public Function EndOATS_getMarginTotal(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Double)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_getPremium", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function OATS_getPremium(ByVal inAccode As String) As Double
            ' Blocking Double call; the unboxing in CType works because the serializer already
            ' produced a Double for the declared return type.
            Dim results() As Object = Me.Invoke("OATS_getPremium", New Object() {inAccode})
            Return CType(results(0), Double)
        End Function

        Public Function BeginOATS_getPremium(ByVal inAccode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the call and returns immediately; the IAsyncResult is the only handle for
            ' collecting the value.
            Return Me.BeginInvoke("OATS_getPremium", New Object() {inAccode}, callback, asyncState)
        End Function

        Public Function EndOATS_getPremium(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Double)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_ReduceOrder", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function OATS_ReduceOrder(ByVal order_no As Long, ByVal reduceQty As Integer, ByVal withdrawby As String) As Boolean
            ' The three values go out in the order order_no (Long), reduceQty (Integer),
            ' withdrawby (String). Each is written with the XML type that matches its .NET type,
            ' so changing a parameter type here changes the message that is sent.
            Dim results() As Object = Me.Invoke("OATS_ReduceOrder", New Object() {order_no, reduceQty, withdrawby})
            ' False is what a Nothing reply converts to, so a False result does not by itself show
            ' that the service answered.
            Return CType(results(0), Boolean)
        End Function

        Public Function BeginOATS_ReduceOrder(ByVal order_no As Long, ByVal reduceQty As Integer, ByVal withdrawby As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Sends the same three-element array as OATS_ReduceOrder; only the completion moves to
            ' EndOATS_ReduceOrder.
            Return Me.BeginInvoke("OATS_ReduceOrder", New Object() {order_no, reduceQty, withdrawby}, callback, asyncState)
        End Function

        Public Function EndOATS_ReduceOrder(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Any fault from the service surfaces here as an exception, not as a False return.
            Return CType(results(0), Boolean)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_RecoverAllOrders", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function OATS_RecoverAllOrders(ByVal userid As String) As String
            ' Takes a user id rather than an account code, and returns whatever text the service
            ' sends without interpreting it.
            Dim results() As Object = Me.Invoke("OATS_RecoverAllOrders", New Object() {userid})
            Return CType(results(0), String)
        End Function

        Public Function BeginOATS_RecoverAllOrders(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The user id is the only element in the argument array, matching the single parameter
            ' of the blocking method.
            Return Me.BeginInvoke("OATS_RecoverAllOrders", New Object() {userid}, callback, asyncState)
        End Function

        Public Function EndOATS_RecoverAllOrders(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_RequestList", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function OATS_RequestList(ByVal userid As String) As String
            ' Blocking call keyed on the user id; the string reply is passed back without parsing.
            Dim results() As Object = Me.Invoke("OATS_RequestList", New Object() {userid})
            Return CType(results(0), String)
        End Function

        Public Function BeginOATS_RequestList(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking form; pair every call with EndOATS_RequestList so the reply is
            ' collected and any fault is raised.
            Return Me.BeginInvoke("OATS_RequestList", New Object() {userid}, callback, asyncState)
        End Function

        Public Function EndOATS_RequestList(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_QuoteRequest", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function OATS_QuoteRequest(ByVal contract As String, ByVal userid As String) As String
            ' contract is sent before userid; reordering the array without reordering the
            ' parameters would send each value under the wrong element.
            Dim results() As Object = Me.Invoke("OATS_QuoteRequest", New Object() {contract, userid})
            Return CType(results(0), String)
        End Function

        Public Function BeginOATS_QuoteRequest(ByVal contract As String, ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The callback and asyncState follow the two service arguments, and the array matches
            ' the blocking call's order.
            Return Me.BeginInvoke("OATS_QuoteRequest", New Object() {contract, userid}, callback, asyncState)
        End Function

        Public Function EndOATS_QuoteRequest(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_GetAvgPrice3", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function OATS_GetAvgPrice3(ByVal accode As String, ByVal dayTrade As String) As String
            ' dayTrade is declared as String rather than Boolean, so whatever text the caller
            ' supplies is sent as is, with no validation here.
            Dim results() As Object = Me.Invoke("OATS_GetAvgPrice3", New Object() {accode, dayTrade})
            Return CType(results(0), String)
        End Function

        Public Function BeginOATS_GetAvgPrice3(ByVal accode As String, ByVal dayTrade As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Sends accode then dayTrade, the same order as the blocking form.
            Return Me.BeginInvoke("OATS_GetAvgPrice3", New Object() {accode, dayTrade}, callback, asyncState)
        End Function

        Public Function EndOATS_GetAvgPrice3(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_GetAvgPriceFinal", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function OATS_GetAvgPriceFinal(ByVal accode As String, ByVal contract As String, ByVal isDayTrade As String) As String
            ' Three string arguments go out in the order accode, contract, isDayTrade. Because all
            ' three share a type, swapping two arguments at a call site compiles without complaint
            ' but sends them under the wrong elements.
            Dim results() As Object = Me.Invoke("OATS_GetAvgPriceFinal", New Object() {accode, contract, isDayTrade})
            Return CType(results(0), String)
        End Function

        Public Function BeginOATS_GetAvgPriceFinal(ByVal accode As String, ByVal contract As String, ByVal isDayTrade As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form that keeps the same three-element argument order.
            Return Me.BeginInvoke("OATS_GetAvgPriceFinal", New Object() {accode, contract, isDayTrade}, callback, asyncState)
        End Function

        Public Function EndOATS_GetAvgPriceFinal(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The text result is returned unchanged, and a Nothing reply stays Nothing.
            Return CType(results(0), String)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_GetAllBalance2", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function OATS_GetAllBalance2(ByVal accode As String) As String
            ' Single account code in, text out; the reply is returned unparsed.
            Dim results() As Object = Me.Invoke("OATS_GetAllBalance2", New Object() {accode})
            Return CType(results(0), String)
        End Function

        Public Function BeginOATS_GetAllBalance2(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The non-blocking call shares its action string and argument layout with
            ' OATS_GetAllBalance2.
            Return Me.BeginInvoke("OATS_GetAllBalance2", New Object() {accode}, callback, asyncState)
        End Function

        Public Function EndOATS_GetAllBalance2(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_GetMarginFactor", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function OATS_GetMarginFactor() As String
            ' New Object(-1) {} has upper bound -1, which makes a zero-element array, so the
            ' request body carries no parameter elements.
            Dim results() As Object = Me.Invoke("OATS_GetMarginFactor", New Object(-1) {})
            Return CType(results(0), String)
        End Function

        Public Function BeginOATS_GetMarginFactor(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Also passes an empty array, because the operation takes no arguments beyond the
            ' callback and state.
            Return Me.BeginInvoke("OATS_GetMarginFactor", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndOATS_GetMarginFactor(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Slot 0 still holds the return value even though the request had no arguments.
            Return CType(results(0), String)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetTimeTable", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function GetTimeTable() As String
            ' This parameterless call sends an empty argument array like OATS_GetMarginFactor and
            ' returns the service's text reply as is.
            Dim results() As Object = Me.Invoke("GetTimeTable", New Object(-1) {})
            Return CType(results(0), String)
        End Function

        Public Function BeginGetTimeTable(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The empty array is required by BeginInvoke's signature for an operation with no
            ' parameters.
            Return Me.BeginInvoke("GetTimeTable", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndGetTimeTable(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Collects the text reply; if the call has not finished, this blocks until it does.
            Return CType(results(0), String)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/WriteErrorLog", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Sub WriteErrorLog(ByVal userid As String, ByVal msg As String)
            ' The reply array from Invoke is discarded because the operation returns nothing. The
            ' call still blocks until the service answers, and a failure to log surfaces as an
            ' exception to the caller.
            Me.Invoke("WriteErrorLog", New Object() {userid, msg})
        End Sub

        Public Function BeginWriteErrorLog(ByVal userid As String, ByVal msg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Lets a caller send a log entry without waiting for the service to respond.
            Return Me.BeginInvoke("WriteErrorLog", New Object() {userid, msg}, callback, asyncState)
        End Function

        Public Sub EndWriteErrorLog(ByVal asyncResult As System.IAsyncResult)
            ' EndInvoke is still needed to finish the call and raise any fault, even though there
            ' is no value to return.
            Me.EndInvoke(asyncResult)
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetHistoryByDate", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function GetHistoryByDate(ByVal contract As String, ByVal numOfDay As Integer) As String
            ' numOfDay is sent as an Integer after contract. Any range checking of the day count
            ' happens on the service side, not here.
            Dim results() As Object = Me.Invoke("GetHistoryByDate", New Object() {contract, numOfDay})
            Return CType(results(0), String)
        End Function

        Public Function BeginGetHistoryByDate(ByVal contract As String, ByVal numOfDay As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Mirrors GetHistoryByDate's argument order, with callback and state appended.
            Return Me.BeginInvoke("GetHistoryByDate", New Object() {contract, numOfDay}, callback, asyncState)
        End Function

        Public Function EndGetHistoryByDate(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Returns the history reply as text, with a Nothing reply staying Nothing.
            Return CType(results(0), String)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetLFHistMkHours", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function GetLFHistMkHours() As String
            ' Takes no arguments and returns the service's text reply unparsed.
            Dim results() As Object = Me.Invoke("GetLFHistMkHours", New Object(-1) {})
            Return CType(results(0), String)
        End Function

        Public Function BeginGetLFHistMkHours(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking form with an empty argument array; pair it with EndGetLFHistMkHours.
            Return Me.BeginInvoke("GetLFHistMkHours", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndGetLFHistMkHours(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Like every other End method, this reads only slot 0 of the reply array and casts it
            ' to the declared return type.
            Return CType(results(0), String)
        End Function
    End Class

End Namespace
