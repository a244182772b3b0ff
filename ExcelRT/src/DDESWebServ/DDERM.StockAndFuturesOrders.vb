Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace DDESWebServ
    
    Partial Public Class DDERM
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' End methods block until the request started by the matching Begin call completes, and
        ''' they must be given the IAsyncResult that Begin returned. A SOAP fault or transport error
        ''' from the request is raised here, not in the Begin call.
        ''' </summary>
        Public Function EndSATS_GetLastPrice(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke returns an Object array of the deserialized response values. The return
            ' value comes first, followed by any ByRef values. None of these methods has ByRef
            ' parameters, so index 0 is the only entry read.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' CType from Object to String goes through the Visual Basic runtime conversion. A
            ' Nothing in results(0) therefore comes back as Nothing instead of raising an error.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Every call in this class passes its own function name as a string to Invoke or
        ''' BeginInvoke. The base class uses that string to look up this method's SOAP metadata by
        ''' reflection. Renaming a function without changing the string, or the reverse, compiles
        ''' but fails when the call runs.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetAcctDetails", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetAcctDetails(ByVal accode As String) As String
            ' The synchronous form blocks the calling thread until the response arrives or this
            ' client's Timeout expires. Called on the UI thread, it freezes the form for the whole
            ' round trip.
            Dim results() As Object = Me.Invoke("SATS_GetAcctDetails", New Object() {accode})
            ' results(0) holds the deserialized return value. A nil or absent result element
            ' leaves it Nothing, so callers should allow for a Nothing string as well as an empty
            ' one.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin methods return at once, and the callback, when given, runs on a thread-pool
        ''' thread. Work in the callback that touches Windows Forms controls has to be marshalled
        ''' back to the UI thread. Each Begin should be paired with its End call so the result or
        ''' fault is collected.
        ''' </summary>
        Public Function BeginSATS_GetAcctDetails(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin methods carry no SOAP attribute of their own. The string points BeginInvoke at
            ' the attributed synchronous method, and that method's parameter list decides how this
            ' array is serialized. The IAsyncResult handed back exposes asyncState through its
            ' AsyncState property, so one shared callback can tell its requests apart.
            Return Me.BeginInvoke("SATS_GetAcctDetails", New Object() {accode}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' When called from inside the callback, this does not wait, because the callback runs only
        ''' once the request has finished.
        ''' </summary>
        Public Function EndSATS_GetAcctDetails(ByVal asyncResult As System.IAsyncResult) As String
            ' The same index-0 read as the synchronous form, so a nil result gives Nothing here
            ' too.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The attribute fixes the SOAPAction header and the namespaces of the request and response
        ''' wrappers. With Literal use and Wrapped style, the body is one element named after the
        ''' operation, with one child element per parameter named after the Visual Basic parameter.
        ''' Renaming accode would change what the server receives. Every attribute in this class
        ''' uses the same request and response namespace and differs only in the action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetPositions", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetPositions(ByVal accode As String) As String
            ' No check comes before the call, so accode goes to the serializer unchanged, whether
            ' it is empty, Nothing or padded.
            Dim results() As Object = Me.Invoke("SATS_GetPositions", New Object() {accode})
            ' The positions arrive as one String. Nothing in this class parses it, so any
            ' structure inside is left for the caller to split.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The array mirrors SATS_GetPositions element for element. That method's parameter list is
        ''' the one used to write it, so the two must keep the same arity and order.
        ''' </summary>
        Public Function BeginSATS_GetPositions(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetPositions", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetPositions(ByVal asyncResult As System.IAsyncResult) As String
            ' This reads the response of whatever request the IAsyncResult belongs to. It should
            ' only receive the object returned by BeginSATS_GetPositions.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetPositionsWithAVGPrice", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetPositionsWithAVGPrice(ByVal accode As String) As String
            ' The request is the same single accode element as SATS_GetPositions. Only the
            ' operation name differs, and that alone selects the response that carries average
            ' prices.
            Dim results() As Object = Me.Invoke("SATS_GetPositionsWithAVGPrice", New Object() {accode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_GetPositionsWithAVGPrice(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The name string must match the synchronous method above character for character,
            ' including the casing of AVGPrice.
            Return Me.BeginInvoke("SATS_GetPositionsWithAVGPrice", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetPositionsWithAVGPrice(ByVal asyncResult As System.IAsyncResult) As String
            ' Returns the String unchanged. Any average-price figures inside it stay as text until
            ' the caller converts them.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' This action has no underscore before Market. The underscored sibling further down is
        ''' bound to a separate action, and the two are easy to mistake for each other when editing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetPositionsWithAVGPriceMarket", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetPositionsWithAVGPriceMarket(ByVal accode As String) As String
            ' The string has no underscore, matching this method's own name and not the next
            ' operation's.
            Dim results() As Object = Me.Invoke("SATS_GetPositionsWithAVGPriceMarket", New Object() {accode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_GetPositionsWithAVGPriceMarket(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin form of the non-underscored operation. The callback receives no hint of which
            ' of the two Market variants ran, so asyncState is the place to record it.
            Return Me.BeginInvoke("SATS_GetPositionsWithAVGPriceMarket", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetPositionsWithAVGPriceMarket(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' This operation differs from SATS_GetPositionsWithAVGPriceMarket only by the underscore.
        ''' Each has its own SOAP action, so they are separate server operations and one cannot
        ''' stand in for the other.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetPositionsWithAVGPrice_Market", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetPositionsWithAVGPrice_Market(ByVal accode As String) As String
            ' Here both the action and the string include the underscore. If the string named the
            ' non-underscored method instead, the request would go out under that method's action
            ' and element names.
            Dim results() As Object = Me.Invoke("SATS_GetPositionsWithAVGPrice_Market", New Object() {accode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_GetPositionsWithAVGPrice_Market(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The same single accode argument as the other position queries. Only the name string
            ' separates this request from them.
            Return Me.BeginInvoke("SATS_GetPositionsWithAVGPrice_Market", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetPositionsWithAVGPrice_Market(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The request carries sixteen elements. Twelve are Strings, including the four flags
        ''' ShortSell, AllOrNothing, OddLot and ConfirmFlag, which are typed as String rather than
        ''' Boolean. There are also three Longs (orderqty, ref1, ref2) and one Double (orderprice).
        ''' The flag text the server expects has to be supplied by the caller exactly.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_InputOrder", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_InputOrder(ByVal accode As String, ByVal sctycode As String, ByVal orderside As String, ByVal ordertype As String, ByVal orderqty As Long, ByVal orderprice As Double, ByVal aecode As String, ByVal inputer As String, ByVal dsi As String, ByVal ShortSell As String, ByVal AllOrNothing As String, ByVal OddLot As String, ByVal ConfirmFlag As String, ByVal ref1 As Long, ByVal ref2 As Long, ByVal usercode As String) As String
            ' Values are bound by position, not by name. The array must list all sixteen arguments
            ' in exactly the order of the parameter list. Swapping two of the same type, such as
            ' ref1 and ref2 or two of the string flags, still compiles and sends each value under
            ' the other's element name.
            Dim results() As Object = Me.Invoke("SATS_InputOrder", New Object() {accode, sctycode, orderside, ordertype, orderqty, orderprice, aecode, inputer, dsi, ShortSell, AllOrNothing, OddLot, ConfirmFlag, ref1, ref2, usercode})
            ' The reply is passed back as received. Nothing here inspects it, so any outcome the
            ' server reports inside the text has to be checked by the caller.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The parameter list is the synchronous one followed by callback and asyncState. Those two
        ''' stay on the client and are never serialized into the request.
        ''' </summary>
        Public Function BeginSATS_InputOrder(ByVal accode As String, ByVal sctycode As String, ByVal orderside As String, ByVal ordertype As String, ByVal orderqty As Long, ByVal orderprice As Double, ByVal aecode As String, ByVal inputer As String, ByVal dsi As String, ByVal ShortSell As String, ByVal AllOrNothing As String, ByVal OddLot As String, ByVal ConfirmFlag As String, ByVal ref1 As Long, ByVal ref2 As Long, ByVal usercode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This array must stay identical in content and order to the one in SATS_InputOrder.
            ' That method's parameter metadata is the one used to name and type each position
            ' here.
            Return Me.BeginInvoke("SATS_InputOrder", New Object() {accode, sctycode, orderside, ordertype, orderqty, orderprice, aecode, inputer, dsi, ShortSell, AllOrNothing, OddLot, ConfirmFlag, ref1, ref2, usercode}, callback, asyncState)
        End Function
        
        Public Function EndSATS_InputOrder(ByVal asyncResult As System.IAsyncResult) As String
            ' A fault from the order request, such as a SOAP fault or a dropped connection,
            ' surfaces from this call, even though BeginSATS_InputOrder already returned normally.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' This operation is keyed by userid, a usertype Integer and an inputNo Long rather than by
        ''' account code, so it is not interchangeable with the accode-based queries.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_RecoverAllOrdersWithShortSell", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_RecoverAllOrdersWithShortSell(ByVal userid As String, ByVal usertype As Integer, ByVal inputNo As Long) As String
            ' usertype is sent as a 32-bit integer and inputNo as a 64-bit one, following the
            ' declared parameter types. Passing a value beyond Integer range for usertype fails in
            ' the caller's conversion before any request is made.
            Dim results() As Object = Me.Invoke("SATS_RecoverAllOrdersWithShortSell", New Object() {userid, usertype, inputNo})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_RecoverAllOrdersWithShortSell(ByVal userid As String, ByVal usertype As Integer, ByVal inputNo As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The three values go in the same order as the synchronous call. Swapping userid with
            ' a number would not compile, but nothing stops two numeric values from being
            ' reordered if the parameter list changes.
            Return Me.BeginInvoke("SATS_RecoverAllOrdersWithShortSell", New Object() {userid, usertype, inputNo}, callback, asyncState)
        End Function
        
        Public Function EndSATS_RecoverAllOrdersWithShortSell(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_CancelOrder_DDE", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_CancelOrder_DDE(ByVal order_no As Long, ByVal reduceQty As Long, ByVal withdrawby As String, ByVal ref1 As Long, ByVal ref2 As Long, ByVal usercode As String) As String
            ' Six values: the order number, a reduction quantity, withdrawby, the two references
            ' and usercode. Only withdrawby and usercode are Strings, so the four numbers can be
            ' misplaced without any compile error.
            Dim results() As Object = Me.Invoke("SATS_CancelOrder_DDE", New Object() {order_no, reduceQty, withdrawby, ref1, ref2, usercode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_CancelOrder_DDE(ByVal order_no As Long, ByVal reduceQty As Long, ByVal withdrawby As String, ByVal ref1 As Long, ByVal ref2 As Long, ByVal usercode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The Begin form sends the same six values. Whatever cancellation status the server
            ' reports comes back only as the String from the matching End call.
            Return Me.BeginInvoke("SATS_CancelOrder_DDE", New Object() {order_no, reduceQty, withdrawby, ref1, ref2, usercode}, callback, asyncState)
        End Function
        
        Public Function EndSATS_CancelOrder_DDE(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' ModifyBy is capitalised here while withdrawby in the cancel call is not. Each matches
        ''' its own operation's element name, so the casing cannot be made uniform across methods.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_ModifyOrder_DDE", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_ModifyOrder_DDE(ByVal order_no As Long, ByVal newPrice As Double, ByVal newQty As Long, ByVal ModifyBy As String, ByVal channel As String) As String
            ' Five values. newPrice is a Double and newQty a Long. Unlike the cancel call, this
            ' one sends channel and omits ref1, ref2 and usercode, so the two order-changing calls
            ' cannot share one argument-building routine.
            Dim results() As Object = Me.Invoke("SATS_ModifyOrder_DDE", New Object() {order_no, newPrice, newQty, ModifyBy, channel})
            ' A Double price passes through binary floating point before it is written to XML. A
            ' decimal price can therefore reach the server as the nearest binary value's text.
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_ModifyOrder_DDE(ByVal order_no As Long, ByVal newPrice As Double, ByVal newQty As Long, ByVal ModifyBy As String, ByVal channel As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_ModifyOrder_DDE", New Object() {order_no, newPrice, newQty, ModifyBy, channel}, callback, asyncState)
        End Function
        
        Public Function EndSATS_ModifyOrder_DDE(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_CheckAEVersion", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_CheckAEVersion(ByVal userid As String) As String
            ' Sends a single userid element, spelled in lower case to match this operation's
            ' request.
            Dim results() As Object = Me.Invoke("SATS_CheckAEVersion", New Object() {userid})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_CheckAEVersion(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin form with the same single userid argument and the same name string.
            Return Me.BeginInvoke("SATS_CheckAEVersion", New Object() {userid}, callback, asyncState)
        End Function
        
        Public Function EndSATS_CheckAEVersion(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_RecoverOrders", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_RecoverOrders(ByVal accode As String) As String
            ' This recovery takes an account code, whereas FATS_RecoverOrders_FATS_AHFT takes a
            ' user id. Choosing between them decides whether orders are looked up by account or by
            ' user.
            Dim results() As Object = Me.Invoke("FATS_RecoverOrders", New Object() {accode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFATS_RecoverOrders(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The accode array matches FATS_RecoverOrders exactly. The callback receives only the
            ' IAsyncResult, so any account context has to travel in asyncState.
            Return Me.BeginInvoke("FATS_RecoverOrders", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndFATS_RecoverOrders(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' UserID here and userid in SATS_CheckAEVersion belong to different operations. Each
        ''' spelling must match its own request element, so neither can be normalised to the other.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_RecoverOrders_FATS_AHFT", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_RecoverOrders_FATS_AHFT(ByVal UserID As String) As String
            ' One UserID element, capitalised as in this method's parameter list.
            Dim results() As Object = Me.Invoke("FATS_RecoverOrders_FATS_AHFT", New Object() {UserID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFATS_RecoverOrders_FATS_AHFT(ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FATS_RecoverOrders_FATS_AHFT", New Object() {UserID}, callback, asyncState)
        End Function
        
        Public Function EndFATS_RecoverOrders_FATS_AHFT(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' FATS_ReInputOrder and FATS_InputOrder take identical arguments and differ only in the
        ''' operation name sent. A call aimed at the wrong one still type-checks, so the choice must
        ''' be made deliberately.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_ReInputOrder", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_ReInputOrder(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal pwd As String, ByVal ordertype As Integer, ByVal uniquekey As String, ByVal inputsource As String) As Long
            ' Unlike SATS_InputOrder, the futures order calls return a Long rather than a String.
            ' Their result is a number, and no text comes back with it.
            Dim results() As Object = Me.Invoke("FATS_ReInputOrder", New Object() {accode, contract, m, y, exchange, buy, price, qty, ae, dealer, inputby, delta, pwd, ordertype, uniquekey, inputsource})
            ' CType to Long goes through the Visual Basic runtime. If results(0) were Nothing, the
            ' result would be 0 and not an exception, so a 0 alone does not prove that the server
            ' sent 0.
            Return CType(results(0),Long)
        End Function
        
        Public Function BeginFATS_ReInputOrder(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal pwd As String, ByVal ordertype As Integer, ByVal uniquekey As String, ByVal inputsource As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The argument order matches FATS_ReInputOrder. m and y are adjacent Integers, as are
            ' buy and dealer in their positions, so reordering the list would still compile.
            Return Me.BeginInvoke("FATS_ReInputOrder", New Object() {accode, contract, m, y, exchange, buy, price, qty, ae, dealer, inputby, delta, pwd, ordertype, uniquekey, inputsource}, callback, asyncState)
        End Function
        
        Public Function EndFATS_ReInputOrder(ByVal asyncResult As System.IAsyncResult) As Long
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The same Long conversion as the synchronous form, so the same 0 case applies.
            Return CType(results(0),Long)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_InputOrder", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_InputOrder(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal pwd As String, ByVal ordertype As Integer, ByVal uniquekey As String, ByVal inputsource As String) As Long
            ' A timeout only shows that no response arrived, not whether the server already took
            ' the order. A retry has to allow for an order that may already exist.
            Dim results() As Object = Me.Invoke("FATS_InputOrder", New Object() {accode, contract, m, y, exchange, buy, price, qty, ae, dealer, inputby, delta, pwd, ordertype, uniquekey, inputsource})
            ' The Long is returned without any check. Which values mean success is left to the
            ' caller.
            Return CType(results(0),Long)
        End Function
        
        Public Function BeginFATS_InputOrder(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal pwd As String, ByVal ordertype As Integer, ByVal uniquekey As String, ByVal inputsource As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Both Begin methods of this order pair build identical arrays, so this string is the
            ' only thing that sends the request to the input operation rather than the re-input
            ' one.
            Return Me.BeginInvoke("FATS_InputOrder", New Object() {accode, contract, m, y, exchange, buy, price, qty, ae, dealer, inputby, delta, pwd, ordertype, uniquekey, inputsource}, callback, asyncState)
        End Function
        
        Public Function EndFATS_InputOrder(ByVal asyncResult As System.IAsyncResult) As Long
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' A fault from the order request is raised here. As with the synchronous form, a
            ' missing response does not show whether the order was accepted.
            Return CType(results(0),Long)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_Equity", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_Equity(ByVal accode As String) As Double
            ' The equity figure comes back as a Double. Comparing it for exact equality after
            ' arithmetic can fail because of binary rounding.
            Dim results() As Object = Me.Invoke("FATS_Equity", New Object() {accode})
            ' CType to Double would turn a Nothing result into 0.0, which is indistinguishable
            ' from a real zero equity.
            Return CType(results(0),Double)
        End Function
        
        Public Function BeginFATS_Equity(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin form with the single accode argument. The Double result is only available from
            ' the End call.
            Return Me.BeginInvoke("FATS_Equity", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndFATS_Equity(ByVal asyncResult As System.IAsyncResult) As Double
            ' Reads index 0 like every End method here, then converts it to Double.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' D keeps its one-letter name because it is the element name on the wire. FATS_GetSpan and
        ''' FATS_GetSpan_RollOrder share this signature and differ only in the operation invoked.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetSpan", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetSpan(ByVal accode As String, ByVal D As Integer) As Double
            ' D is sent as a 32-bit integer element named D. Any meaning of its values is defined
            ' by the server and not checked here.
            Dim results() As Object = Me.Invoke("FATS_GetSpan", New Object() {accode, D})
            Return CType(results(0),Double)
        End Function
        
        Public Function BeginFATS_GetSpan(ByVal accode As String, ByVal D As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same two values in the same order as FATS_GetSpan.
            Return Me.BeginInvoke("FATS_GetSpan", New Object() {accode, D}, callback, asyncState)
        End Function
        
        Public Function EndFATS_GetSpan(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetSpan_RollOrder", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetSpan_RollOrder(ByVal accode As String, ByVal D As Integer) As Double
            ' Identical arguments to FATS_GetSpan. The roll-order variant is selected only by this
            ' string and the action in the attribute.
            Dim results() As Object = Me.Invoke("FATS_GetSpan_RollOrder", New Object() {accode, D})
            Return CType(results(0),Double)
        End Function
        
        Public Function BeginFATS_GetSpan_RollOrder(ByVal accode As String, ByVal D As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin form of the roll-order span. The string must keep the _RollOrder suffix, or
            ' the request goes to the plain span operation.
            Return Me.BeginInvoke("FATS_GetSpan_RollOrder", New Object() {accode, D}, callback, asyncState)
        End Function
        
        Public Function EndFATS_GetSpan_RollOrder(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Converts the result to Double in the same way as FATS_GetSpan.
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' reduceQty is an Integer here but a Long in SATS_CancelOrder_DDE. A Long above
        ''' Integer.MaxValue must be narrowed before it can be passed, and CInt throws
        ''' OverflowException for such a value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_ReduceOrder_DDE", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_ReduceOrder_DDE(ByVal order_no As Long, ByVal reduceQty As Integer, ByVal withdrawBy As String) As String
            ' The quantity goes out as a 32-bit value, following the Integer parameter. withdrawBy
            ' uses a capital B here, matching this operation's element name.
            Dim results() As Object = Me.Invoke("FATS_ReduceOrder_DDE", New Object() {order_no, reduceQty, withdrawBy})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFATS_ReduceOrder_DDE(ByVal order_no As Long, ByVal reduceQty As Integer, ByVal withdrawBy As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The array matches FATS_ReduceOrder_DDE. The result comes back as a String, unlike
            ' the Long returned by the futures order-entry calls.
            Return Me.BeginInvoke("FATS_ReduceOrder_DDE", New Object() {order_no, reduceQty, withdrawBy}, callback, asyncState)
        End Function
        
        Public Function EndFATS_ReduceOrder_DDE(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_RequestList", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_RequestList(ByVal UserID As String) As String
            ' One UserID element. The list comes back as a single String for the caller to
            ' interpret.
            Dim results() As Object = Me.Invoke("FATS_RequestList", New Object() {UserID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFATS_RequestList(ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The IAsyncResult returned here has to be handed to the base class's EndInvoke to
            ' collect the String result, or to have any fault raised.
            Return Me.BeginInvoke("FATS_RequestList", New Object() {UserID}, callback, asyncState)
        End Function
        
    End Class
    
End Namespace
