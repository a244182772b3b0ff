' Client-side SOAP proxy for the DDERM web service: each remote operation is exposed as a blocking
' method, and most also have a Begin/End pair for asynchronous use. A blocking method packs its
' arguments into an object array in signature order and passes it, with the operation name, to the
' inherited Invoke. Invoke serializes the array as a wrapped, literal document request and returns
' the decoded response values, and element 0 is cast to the declared return type. A Begin method
' starts the same request through BeginInvoke and returns an IAsyncResult; the matching End method
' takes that result, waits for the reply and applies the same cast. Endpoint Url, Credentials and
' Timeout are inherited instance properties, so every call made on one instance shares them.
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
        ''' Finishes an asynchronous LogRequestContract call and must be given the IAsyncResult
        ''' returned by the Begin call that started it, because EndInvoke reads the pending
        ''' operation from that object.
        ''' </summary>
        Public Function EndLogRequestContract(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke blocks until the reply has arrived. A SOAP fault or transport error from
            ' the call is thrown here, not when the request was started.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' With Option Strict Off the CType is checked at run time; if the response element was
            ' empty and results(0) is Nothing, the String result is simply Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The first attribute argument is the SOAPAction header value. Wrapped style puts every
        ''' parameter inside one element named after the operation in the request namespace, and
        ''' Literal use writes them by plain XmlSerializer schema rules. Invoke finds this attribute
        ''' and the parameter list by the name string it receives, so the method name and that
        ''' string must stay equal.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/TESTWS", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TESTWS(ByVal UserID As String) As String
            ' For example, TESTWS("u1") builds the array {"u1"}, and the request carries a TESTWS
            ' element holding one UserID element with the text u1.
            Dim results() As Object = Me.Invoke("TESTWS", New Object() {UserID})
            ' Invoke returns the return value first, followed by any ByRef values; there are none
            ' here, so only element 0 is read.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Returns at once without waiting for the server. The callback runs when the reply
        ''' arrives, possibly on another thread, and asyncState comes back as
        ''' IAsyncResult.AsyncState. EndTESTWS must still be called to get the string or the error.
        ''' </summary>
        Public Function BeginTESTWS(ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' BeginInvoke looks up the TESTWS method's attribute through the name string, which is
            ' why this Begin method carries no attribute of its own.
            Return Me.BeginInvoke("TESTWS", New Object() {UserID}, callback, asyncState)
        End Function
        
        Public Function EndTESTWS(ByVal asyncResult As System.IAsyncResult) As String
            ' Blocks until completion if the reply is still pending, and rethrows any fault raised
            ' by the asynchronous request.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same conversion as the blocking form, so both paths give the same string for the
            ' same reply.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Places an order through the SATS_CCOG_InputOrderCNY operation with nineteen values. The
        ''' flag parameters, such as ShortSell, AllOrNothing, OddLot and ConfirmFlag, are strings
        ''' passed through unchecked, so any validation of their content happens on the server.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_CCOG_InputOrderCNY", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_CCOG_InputOrderCNY(ByVal accode As String, ByVal sctycode As String, ByVal orderside As String, ByVal ordertype As String, ByVal orderqty As Long, ByVal orderprice As Double, ByVal aecode As String, ByVal inputer As String, ByVal dsi As String, ByVal ShortSell As String, ByVal AllOrNothing As String, ByVal OddLot As String, ByVal ConfirmFlag As String, ByVal ref1 As Long, ByVal ref2 As Long, ByVal usercode As String, ByVal Remark1 As String, ByVal Remark2 As String, ByVal SettleCur As String) As String
            ' Values are matched to parameter names by position. If ref1 and ref2 were swapped in
            ' this array, ref2's value would go out inside the ref1 element, and the compiler
            ' would not catch it because both are Long. The order must follow the signature
            ' exactly.
            Dim results() As Object = Me.Invoke("SATS_CCOG_InputOrderCNY", New Object() {accode, sctycode, orderside, ordertype, orderqty, orderprice, aecode, inputer, dsi, ShortSell, AllOrNothing, OddLot, ConfirmFlag, ref1, ref2, usercode, Remark1, Remark2, SettleCur})
            ' The reply string is returned as it arrives; this class does not parse or check it.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes the same nineteen values as the blocking form, followed by callback and
        ''' asyncState. Those last two are not sent to the server.
        ''' </summary>
        Public Function BeginSATS_CCOG_InputOrderCNY(ByVal accode As String, ByVal sctycode As String, ByVal orderside As String, ByVal ordertype As String, ByVal orderqty As Long, ByVal orderprice As Double, ByVal aecode As String, ByVal inputer As String, ByVal dsi As String, ByVal ShortSell As String, ByVal AllOrNothing As String, ByVal OddLot As String, ByVal ConfirmFlag As String, ByVal ref1 As Long, ByVal ref2 As Long, ByVal usercode As String, ByVal Remark1 As String, ByVal Remark2 As String, ByVal SettleCur As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This array must list the same values in the same order as the blocking call's array.
            ' Otherwise the two paths would send different requests for the same arguments.
            Return Me.BeginInvoke("SATS_CCOG_InputOrderCNY", New Object() {accode, sctycode, orderside, ordertype, orderqty, orderprice, aecode, inputer, dsi, ShortSell, AllOrNothing, OddLot, ConfirmFlag, ref1, ref2, usercode, Remark1, Remark2, SettleCur}, callback, asyncState)
        End Function
        
        Public Function EndSATS_CCOG_InputOrderCNY(ByVal asyncResult As System.IAsyncResult) As String
            ' Any SOAP fault from the order request is raised here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Returns a Boolean result. Under Visual Basic conversion rules, a Nothing in results(0)
        ''' becomes False.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_CCOG_CancelOrder", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_CCOG_CancelOrder(ByVal order_no As Long, ByVal reduceQty As Long, ByVal withdrawby As String, ByVal ref1 As Long, ByVal ref2 As Long, ByVal usercode As String) As Boolean
            ' For example, order_no 1001, reduceQty 200, withdrawby "u1", ref1 0, ref2 0 and
            ' usercode "u1" go out as six elements in exactly this order, each named after its
            ' parameter.
            Dim results() As Object = Me.Invoke("SATS_CCOG_CancelOrder", New Object() {order_no, reduceQty, withdrawby, ref1, ref2, usercode})
            ' The conversion to Boolean happens at run time because Option Strict is off.
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginSATS_CCOG_CancelOrder(ByVal order_no As Long, ByVal reduceQty As Long, ByVal withdrawby As String, ByVal ref1 As Long, ByVal ref2 As Long, ByVal usercode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The asynchronous request carries the same six values in the same order as the
            ' blocking call.
            Return Me.BeginInvoke("SATS_CCOG_CancelOrder", New Object() {order_no, reduceQty, withdrawby, ref1, ref2, usercode}, callback, asyncState)
        End Function
        
        Public Function EndSATS_CCOG_CancelOrder(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Waits for the cancel reply and rethrows any fault raised during the request.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' usertype is sent as an XML int and inputNo as an XML long, each written as plain decimal
        ''' digits by the serializer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_CCOG_M_RecoverAllOrdersWithShortSell", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_CCOG_M_RecoverAllOrdersWithShortSell(ByVal userid As String, ByVal usertype As Integer, ByVal inputNo As Long) As String
            ' The three values are sent in signature order inside the wrapped operation element.
            Dim results() As Object = Me.Invoke("SATS_CCOG_M_RecoverAllOrdersWithShortSell", New Object() {userid, usertype, inputNo})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_CCOG_M_RecoverAllOrdersWithShortSell(ByVal userid As String, ByVal usertype As Integer, ByVal inputNo As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' BeginInvoke uses the same operation name as the blocking call, so it reuses that
            ' method's SOAPAction and namespaces.
            Return Me.BeginInvoke("SATS_CCOG_M_RecoverAllOrdersWithShortSell", New Object() {userid, usertype, inputNo}, callback, asyncState)
        End Function
        
        Public Function EndSATS_CCOG_M_RecoverAllOrdersWithShortSell(ByVal asyncResult As System.IAsyncResult) As String
            ' Completes the recovery request, blocking if it has not finished yet.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes one accode and returns the reply as an uninterpreted string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_CCOG_GetPositionsWithAVGPrice", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_CCOG_GetPositionsWithAVGPrice(ByVal accode As String) As String
            ' The single-element array maps accode to the operation's only request element.
            Dim results() As Object = Me.Invoke("SATS_CCOG_GetPositionsWithAVGPrice", New Object() {accode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_CCOG_GetPositionsWithAVGPrice(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' callback and asyncState stay on the client; only accode is serialized.
            Return Me.BeginInvoke("SATS_CCOG_GetPositionsWithAVGPrice", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndSATS_CCOG_GetPositionsWithAVGPrice(ByVal asyncResult As System.IAsyncResult) As String
            ' Errors raised during the asynchronous positions request appear here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Here Sctycode is an Integer, while the order methods take sctycode as a String. It is
        ''' therefore written as decimal digits without padding, so 5 goes out as 5.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_CCOG_GetNetQuantity", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_CCOG_GetNetQuantity(ByVal accode As String, ByVal Sctycode As Integer) As Long
            ' The accode and Sctycode values go out in that order.
            Dim results() As Object = Me.Invoke("SATS_CCOG_GetNetQuantity", New Object() {accode, Sctycode})
            ' The reply is converted to Long at run time. A Nothing result becomes 0, which cannot
            ' be told apart from a real zero quantity.
            Return CType(results(0),Long)
        End Function
        
        Public Function BeginSATS_CCOG_GetNetQuantity(ByVal accode As String, ByVal Sctycode As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same name and argument order as the blocking call, so both forms send identical
            ' requests.
            Return Me.BeginInvoke("SATS_CCOG_GetNetQuantity", New Object() {accode, Sctycode}, callback, asyncState)
        End Function
        
        Public Function EndSATS_CCOG_GetNetQuantity(ByVal asyncResult As System.IAsyncResult) As Long
            ' Blocks for the quantity reply and rethrows any fault.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Takes the same arguments as SATS_CCOG_InputOrderCNY with BasketRef added as the
        ''' twentieth value. Because mapping is positional, BasketRef must stay last in both arrays.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_CCOG_InputOrderCNY_IIID", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_CCOG_InputOrderCNY_IIID(ByVal accode As String, ByVal sctycode As String, ByVal orderside As String, ByVal ordertype As String, ByVal orderqty As Long, ByVal orderprice As Double, ByVal aecode As String, ByVal inputer As String, ByVal dsi As String, ByVal ShortSell As String, ByVal AllOrNothing As String, ByVal OddLot As String, ByVal ConfirmFlag As String, ByVal ref1 As Long, ByVal ref2 As Long, ByVal usercode As String, ByVal Remark1 As String, ByVal Remark2 As String, ByVal SettleCur As String, ByVal BasketRef As String) As String
            ' Identical to the other order array apart from BasketRef at index 19.
            Dim results() As Object = Me.Invoke("SATS_CCOG_InputOrderCNY_IIID", New Object() {accode, sctycode, orderside, ordertype, orderqty, orderprice, aecode, inputer, dsi, ShortSell, AllOrNothing, OddLot, ConfirmFlag, ref1, ref2, usercode, Remark1, Remark2, SettleCur, BasketRef})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_CCOG_InputOrderCNY_IIID(ByVal accode As String, ByVal sctycode As String, ByVal orderside As String, ByVal ordertype As String, ByVal orderqty As Long, ByVal orderprice As Double, ByVal aecode As String, ByVal inputer As String, ByVal dsi As String, ByVal ShortSell As String, ByVal AllOrNothing As String, ByVal OddLot As String, ByVal ConfirmFlag As String, ByVal ref1 As Long, ByVal ref2 As Long, ByVal usercode As String, ByVal Remark1 As String, ByVal Remark2 As String, ByVal SettleCur As String, ByVal BasketRef As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The twenty values are in the same order as the blocking call; callback and
            ' asyncState are not sent.
            Return Me.BeginInvoke("SATS_CCOG_InputOrderCNY_IIID", New Object() {accode, sctycode, orderside, ordertype, orderqty, orderprice, aecode, inputer, dsi, ShortSell, AllOrNothing, OddLot, ConfirmFlag, ref1, ref2, usercode, Remark1, Remark2, SettleCur, BasketRef}, callback, asyncState)
        End Function
        
        Public Function EndSATS_CCOG_InputOrderCNY_IIID(ByVal asyncResult As System.IAsyncResult) As String
            ' Completes the order request and rethrows any fault it raised.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends FeederName and Location as strings and returns the reply string unparsed.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetPMPIP", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetPMPIP(ByVal FeederName As String, ByVal Location As String) As String
            ' FeederName is written before Location, matching the signature.
            Dim results() As Object = Me.Invoke("SATS_GetPMPIP", New Object() {FeederName, Location})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_GetPMPIP(ByVal FeederName As String, ByVal Location As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form of the same two-value request.
            Return Me.BeginInvoke("SATS_GetPMPIP", New Object() {FeederName, Location}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetPMPIP(ByVal asyncResult As System.IAsyncResult) As String
            ' Waits for the reply and rethrows any SOAP fault.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends one TargetLogin string and returns the reply unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_FFGetCMESubscription", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_FFGetCMESubscription(ByVal TargetLogin As String) As String
            ' The one-element array maps to the operation's single request element.
            Dim results() As Object = Me.Invoke("FATS_FFGetCMESubscription", New Object() {TargetLogin})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFATS_FFGetCMESubscription(ByVal TargetLogin As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Only TargetLogin is serialized; the callback and state stay on the client.
            Return Me.BeginInvoke("FATS_FFGetCMESubscription", New Object() {TargetLogin}, callback, asyncState)
        End Function
        
        Public Function EndFATS_FFGetCMESubscription(ByVal asyncResult As System.IAsyncResult) As String
            ' Blocks until the subscription reply is available.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' StartTime and EndTime are Date values, which XmlSerializer writes as xs:dateTime. The
        ''' DateTime Kind decides the form: Utc values get a Z suffix, Local values get an offset,
        ''' and Unspecified values get no zone.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetHisData", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetHisData(ByVal Symbol As String, ByVal STypeNo As String, ByVal StartTime As Date, ByVal EndTime As Date, ByVal StartSeq As Long) As String
            ' The five values go in signature order, with StartSeq last as a Long.
            Dim results() As Object = Me.Invoke("FATS_GetHisData", New Object() {Symbol, STypeNo, StartTime, EndTime, StartSeq})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFATS_GetHisData(ByVal Symbol As String, ByVal STypeNo As String, ByVal StartTime As Date, ByVal EndTime As Date, ByVal StartSeq As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form that sends the same five values in the same order.
            Return Me.BeginInvoke("FATS_GetHisData", New Object() {Symbol, STypeNo, StartTime, EndTime, StartSeq}, callback, asyncState)
        End Function
        
        Public Function EndFATS_GetHisData(ByVal asyncResult As System.IAsyncResult) As String
            ' Errors from the history request surface here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes the same time range and StartSeq as FATS_GetHisData, but sends ContCode in place
        ''' of Symbol and STypeNo.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetMinHisData", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetMinHisData(ByVal ContCode As String, ByVal StartTime As Date, ByVal EndTime As Date, ByVal StartSeq As Long) As String
            ' Sends four values in the order ContCode, StartTime, EndTime, StartSeq.
            Dim results() As Object = Me.Invoke("FATS_GetMinHisData", New Object() {ContCode, StartTime, EndTime, StartSeq})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFATS_GetMinHisData(ByVal ContCode As String, ByVal StartTime As Date, ByVal EndTime As Date, ByVal StartSeq As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form of the same four-value request.
            Return Me.BeginInvoke("FATS_GetMinHisData", New Object() {ContCode, StartTime, EndTime, StartSeq}, callback, asyncState)
        End Function
        
        Public Function EndFATS_GetMinHisData(ByVal asyncResult As System.IAsyncResult) As String
            ' Waits for the reply and rethrows any fault.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Returns an Integer. A Nothing result converts to 0 under Visual Basic rules.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_GetMaxDContract", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function OATS_GetMaxDContract(ByVal userid As String) As Integer
            ' Only userid is sent.
            Dim results() As Object = Me.Invoke("OATS_GetMaxDContract", New Object() {userid})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginOATS_GetMaxDContract(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same operation name as the blocking form, so both share its attribute settings.
            Return Me.BeginInvoke("OATS_GetMaxDContract", New Object() {userid}, callback, asyncState)
        End Function
        
        Public Function EndOATS_GetMaxDContract(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Blocks for the reply, then converts it exactly as the blocking form does.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Sends one userid and returns the reply string uninterpreted.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_GetAcctAdvanced3", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function OATS_GetAcctAdvanced3(ByVal userid As String) As String
            ' The single value maps to the operation's only request element.
            Dim results() As Object = Me.Invoke("OATS_GetAcctAdvanced3", New Object() {userid})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginOATS_GetAcctAdvanced3(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form; the callback and state are not serialized.
            Return Me.BeginInvoke("OATS_GetAcctAdvanced3", New Object() {userid}, callback, asyncState)
        End Function
        
        Public Function EndOATS_GetAcctAdvanced3(ByVal asyncResult As System.IAsyncResult) As String
            ' Any fault from the account request is raised here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Fourteen positional values. buy, dealer, delta and openclose are Integer codes sent as
        ''' digits, and pwd is serialized in the request body like any other string. No argument is
        ''' checked before sending.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_InputOrder", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function OATS_InputOrder(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal Qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal pwd As String, ByVal openclose As Integer) As Boolean
            ' Several neighboring parameters share a type (for example m, y, buy and dealer are
            ' all Integer), so misordering them here would still compile. The array must track the
            ' signature exactly.
            Dim results() As Object = Me.Invoke("OATS_InputOrder", New Object() {accode, contract, m, y, exchange, buy, price, Qty, ae, dealer, inputby, delta, pwd, openclose})
            ' Returns a Boolean. A Nothing result converts to False.
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginOATS_InputOrder(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal Qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal pwd As String, ByVal openclose As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same fourteen values in the same order as the blocking call.
            Return Me.BeginInvoke("OATS_InputOrder", New Object() {accode, contract, m, y, exchange, buy, price, Qty, ae, dealer, inputby, delta, pwd, openclose}, callback, asyncState)
        End Function
        
        Public Function EndOATS_InputOrder(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Completes the order request and rethrows any fault.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' inLong, inShort and inOrderNo are written as XML longs, and isClose as the XML boolean
        ''' true or false.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_riskCheck", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function OATS_riskCheck(ByVal inAccode As String, ByVal inContract As String, ByVal inLong As Long, ByVal inShort As Long, ByVal isClose As Boolean, ByVal inOrderNo As Long) As Boolean
            ' The six values go in signature order.
            Dim results() As Object = Me.Invoke("OATS_riskCheck", New Object() {inAccode, inContract, inLong, inShort, isClose, inOrderNo})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginOATS_riskCheck(ByVal inAccode As String, ByVal inContract As String, ByVal inLong As Long, ByVal inShort As Long, ByVal isClose As Boolean, ByVal inOrderNo As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form of the same six-value request.
            Return Me.BeginInvoke("OATS_riskCheck", New Object() {inAccode, inContract, inLong, inShort, isClose, inOrderNo}, callback, asyncState)
        End Function
        
        Public Function EndOATS_riskCheck(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Waits for the Boolean reply; any fault surfaces here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' ErrorTime is a String, not a Date, so whatever text the caller formats is sent
        ''' unchanged. The return type is Object, so the result has no fixed shape.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_WriteErrorLog1", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function OATS_WriteErrorLog1(ByVal userid As String, ByVal ErrorMsg As String, ByVal ErrorTime As String, ByVal Status As String) As Object
            ' Four strings are sent in the order userid, ErrorMsg, ErrorTime, Status.
            Dim results() As Object = Me.Invoke("OATS_WriteErrorLog1", New Object() {userid, ErrorMsg, ErrorTime, Status})
            ' CType to Object performs no conversion and returns whatever the deserializer
            ' produced for the response element.
            Return CType(results(0),Object)
        End Function
        
        Public Function BeginOATS_WriteErrorLog1(ByVal userid As String, ByVal ErrorMsg As String, ByVal ErrorTime As String, ByVal Status As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form of the same four-string request.
            Return Me.BeginInvoke("OATS_WriteErrorLog1", New Object() {userid, ErrorMsg, ErrorTime, Status}, callback, asyncState)
        End Function
        
        Public Function EndOATS_WriteErrorLog1(ByVal asyncResult As System.IAsyncResult) As Object
            ' Blocks for completion and returns the deserialized result unconverted.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Object)
        End Function
        
        ''' <summary>
        ''' Returns a Double. A Nothing result converts to 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_getCashFlow", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function OATS_getCashFlow(ByVal inAccode As String) As Double
            ' Only inAccode is sent.
            Dim results() As Object = Me.Invoke("OATS_getCashFlow", New Object() {inAccode})
            Return CType(results(0),Double)
        End Function
        
        Public Function BeginOATS_getCashFlow(ByVal inAccode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same request as the blocking form, started without waiting.
            Return Me.BeginInvoke("OATS_getCashFlow", New Object() {inAccode}, callback, asyncState)
        End Function
        
        Public Function EndOATS_getCashFlow(ByVal asyncResult As System.IAsyncResult) As Double
            ' Waits for the reply and rethrows any fault before converting it.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' Sends one inAccode and returns the reply string unparsed. Only this blocking form
        ''' exists, so calling it always waits for the server.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_getStockValue", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function OATS_getStockValue(ByVal inAccode As String) As String
            ' Same single-value request shape as the other one-account operations.
            Dim results() As Object = Me.Invoke("OATS_getStockValue", New Object() {inAccode})
            ' The result is converted at run time; a Nothing reply stays Nothing.
            Return CType(results(0),String)
        End Function
        
    End Class
    
End Namespace
