' Wraps a remote SOAP web service as typed .NET calls. Each operation is offered as a blocking
' call and, for most operations, also as a Begin/End pair for asynchronous use. In both forms the
' arguments are packed into an object array in declared order and sent under an operation name
' string. The reply's first element is then cast to the declared return type. All calls share the
' endpoint and connection settings inherited from SoapHttpClientProtocol. Every End call must get
' the IAsyncResult returned by the Begin call of the same operation.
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
        ''' Starts the order-input operation without blocking the caller, sending twelve business
        ''' values. callback and asyncState are carried unchanged into the returned IAsyncResult, so
        ''' the caller can tell which request finished. The callback may run on a different thread
        ''' from the one that called Begin.
        ''' </summary>
        Public Function BeginFFATS_FFInputOrder_DDE(ByVal accode As String, ByVal raw_contract_code As String, ByVal y As Integer, ByVal order_type As Integer, ByVal buy As Integer, ByVal price As Double, ByVal stopprice As Double, ByVal qty As Long, ByVal pc As Integer, ByVal ae As String, ByVal dealer As Integer, ByVal Submitted_by As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' BeginInvoke finds the SOAP action and namespaces through the class method whose name
            ' equals this string, so the string must match that name exactly. Values are bound by
            ' position, not by name. Reordering the array, for example swapping price and
            ' stopprice, silently sends each value in the other's element.
            Return Me.BeginInvoke("FFATS_FFInputOrder_DDE", New Object() {accode, raw_contract_code, y, order_type, buy, price, stopprice, qty, pc, ae, dealer, Submitted_by}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Takes the IAsyncResult from BeginFFATS_FFInputOrder_DDE. If the request is still in
        ''' flight this blocks until the reply arrives. A SOAP fault or transport error raised by
        ''' the call surfaces here, not in the Begin method.
        ''' </summary>
        Public Function EndFFATS_FFInputOrder_DDE(ByVal asyncResult As System.IAsyncResult) As Integer
            ' EndInvoke returns the deserialized reply as an object array laid out like the
            ' synchronous call's results.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The return value sits at index 0. Under Option Strict Off, CType turns a Nothing
            ' result into 0 for Integer, so an absent value reads the same as a real zero.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Document/literal wrapped style puts the arguments inside one element named after the
        ''' operation, in RequestNamespace. The reply is read from the matching element in
        ''' ResponseNamespace. Both namespaces and the action string have to agree with what the
        ''' service expects.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FFATS_FFRequestList", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FFATS_FFRequestList(ByVal UserID As String, ByVal UserType As Integer) As String
            ' Invoke blocks the calling thread until the whole reply has been parsed. UserID goes
            ' out first, then UserType, matching the parameter order of this method.
            Dim results() As Object = Me.Invoke("FFATS_FFRequestList", New Object() {UserID, UserType})
            ' A Nothing result stays Nothing, because CType from Nothing to String does not throw.
            ' Callers should check for it before using string members.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Asynchronous form of FFATS_FFRequestList. It sends the same two values in the same order
        ''' and returns at once with the IAsyncResult that EndFFATS_FFRequestList needs.
        ''' </summary>
        Public Function BeginFFATS_FFRequestList(ByVal UserID As String, ByVal UserType As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FFATS_FFRequestList", New Object() {UserID, UserType}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks if the request has not finished. It rethrows any failure of the remote call and
        ''' yields the same string the synchronous form would return.
        ''' </summary>
        Public Function EndFFATS_FFRequestList(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' In wrapped literal style the XML element names come from this method's parameter names.
        ''' Renaming Userid or Usertype, even only changing their case, changes the elements sent
        ''' and may no longer match the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FFATS_FFGetAcct", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FFATS_FFGetAcct(ByVal Userid As String, ByVal Usertype As Integer) As String
            ' Two values are sent, Userid then Usertype. Usertype is serialized as an XML integer.
            Dim results() As Object = Me.Invoke("FFATS_FFGetAcct", New Object() {Userid, Usertype})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Asynchronous counterpart of FFATS_FFGetAcct. Its metadata comes from the synchronous
        ''' method through the name string, so this method itself needs no SOAP attribute.
        ''' </summary>
        Public Function BeginFFATS_FFGetAcct(ByVal Userid As String, ByVal Usertype As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FFATS_FFGetAcct", New Object() {Userid, Usertype}, callback, asyncState)
        End Function
        
        Public Function EndFFATS_FFGetAcct(ByVal asyncResult As System.IAsyncResult) As String
            ' The array layout matches the synchronous call's results, so index 0 again holds the
            ' string reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The only argument is an Integer, so the request carries a single XML integer element
        ''' inside the operation wrapper.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FFATS_FFGetContractInfo", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FFATS_FFGetContractInfo(ByVal version As Integer) As String
            ' A one-element array still must be built, because Invoke always expects an argument
            ' array whose length equals the method's parameter count.
            Dim results() As Object = Me.Invoke("FFATS_FFGetContractInfo", New Object() {version})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts the contract-info request without waiting. The integer version is boxed into the
        ''' argument array.
        ''' </summary>
        Public Function BeginFFATS_FFGetContractInfo(ByVal version As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FFATS_FFGetContractInfo", New Object() {version}, callback, asyncState)
        End Function
        
        Public Function EndFFATS_FFGetContractInfo(ByVal asyncResult As System.IAsyncResult) As String
            ' Blocks until completion if needed and reports any failure of the remote call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends two strings, cd then ex. Because binding is positional, swapping the arguments at
        ''' a call site sends each value under the other's element name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FFATS_FFMapContractCode", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FFATS_FFMapContractCode(ByVal cd As String, ByVal ex As String) As String
            Dim results() As Object = Me.Invoke("FFATS_FFMapContractCode", New Object() {cd, ex})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Asynchronous form of FFATS_FFMapContractCode. It uses the same name string and argument
        ''' order as the blocking call, so both forms hit the same remote operation.
        ''' </summary>
        Public Function BeginFFATS_FFMapContractCode(ByVal cd As String, ByVal ex As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FFATS_FFMapContractCode", New Object() {cd, ex}, callback, asyncState)
        End Function
        
        Public Function EndFFATS_FFMapContractCode(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes no arguments, so the request body is only the empty operation wrapper element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FFATS_FFGetTradableContract", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FFATS_FFGetTradableContract() As String
            ' New Object(-1) {} is an array whose upper bound is -1, which means zero elements.
            ' This matches the method's empty parameter list.
            Dim results() As Object = Me.Invoke("FFATS_FFGetTradableContract", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFFATS_FFGetTradableContract(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The same empty argument array is used for the asynchronous start, so the request
            ' body is identical to the blocking form.
            Return Me.BeginInvoke("FFATS_FFGetTradableContract", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndFFATS_FFGetTradableContract(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Same shape as FFATS_FFGetTradableContract, with no parameters and a string result. Only
        ''' the operation name and action string tell the two apart.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FFATS_FFGetDefaultContract", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FFATS_FFGetDefaultContract() As String
            ' The empty array is required even with nothing to send. The argument count must equal
            ' the parameter count, which here is zero.
            Dim results() As Object = Me.Invoke("FFATS_FFGetDefaultContract", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFFATS_FFGetDefaultContract(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the no-argument request. The reply is collected later through
            ' EndFFATS_FFGetDefaultContract.
            Return Me.BeginInvoke("FFATS_FFGetDefaultContract", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndFFATS_FFGetDefaultContract(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends one string element taken from client_no. Whatever the service returns comes back
        ''' as a single string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FFATS_FFGetEquity", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FFATS_FFGetEquity(ByVal client_no As String) As String
            ' Blocks the caller for the whole network round trip. Code on a UI thread may prefer
            ' the Begin/End pair below.
            Dim results() As Object = Me.Invoke("FFATS_FFGetEquity", New Object() {client_no})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFFATS_FFGetEquity(ByVal client_no As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form of FFATS_FFGetEquity. The caller must keep the returned
            ' IAsyncResult to pass to EndFFATS_FFGetEquity.
            Return Me.BeginInvoke("FFATS_FFGetEquity", New Object() {client_no}, callback, asyncState)
        End Function
        
        Public Function EndFFATS_FFGetEquity(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends client_no as a string followed by type as an integer, in that order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FFATS_FFGetOpenPosition_WithLME", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FFATS_FFGetOpenPosition_WithLME(ByVal client_no As String, ByVal type As Integer) As String
            Dim results() As Object = Me.Invoke("FFATS_FFGetOpenPosition_WithLME", New Object() {client_no, type})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFFATS_FFGetOpenPosition_WithLME(ByVal client_no As String, ByVal type As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin form. client_no and type are packed in the same order as in the blocking call.
            Return Me.BeginInvoke("FFATS_FFGetOpenPosition_WithLME", New Object() {client_no, type}, callback, asyncState)
        End Function
        
        Public Function EndFFATS_FFGetOpenPosition_WithLME(ByVal asyncResult As System.IAsyncResult) As String
            ' Raises any error from the remote call, then returns element 0 as the string reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The operation name is spelled with a lower-case "get" here, unlike OATS_NewGetStockInfo.
        ''' Name matching is case-sensitive, so the spelling must stay exactly as written in both
        ''' the attribute and the Invoke string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_NewgetContracts", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function OATS_NewgetContracts() As String
            ' No parameters, so an empty argument array is sent.
            Dim results() As Object = Me.Invoke("OATS_NewgetContracts", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginOATS_NewgetContracts(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("OATS_NewgetContracts", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndOATS_NewgetContracts(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' version is a String here, while FFATS_FFGetContractInfo takes an Integer. Under Option
        ''' Strict Off a numeric argument passed here is converted to text implicitly before
        ''' sending.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_NewGetStockInfo", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function OATS_NewGetStockInfo(ByVal version As String) As String
            Dim results() As Object = Me.Invoke("OATS_NewGetStockInfo", New Object() {version})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginOATS_NewGetStockInfo(ByVal version As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the stock-info request. The version string is the only element in the
            ' argument array.
            Return Me.BeginInvoke("OATS_NewGetStockInfo", New Object() {version}, callback, asyncState)
        End Function
        
        Public Function EndOATS_NewGetStockInfo(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends one string, userID, and returns the service's string reply unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetMaxSymbol", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMaxSymbol(ByVal userID As String) As String
            Dim results() As Object = Me.Invoke("GetMaxSymbol", New Object() {userID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetMaxSymbol(ByVal userID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form of GetMaxSymbol with the same single argument.
            Return Me.BeginInvoke("GetMaxSymbol", New Object() {userID}, callback, asyncState)
        End Function
        
        Public Function EndGetMaxSymbol(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' GetAcctMatch and GetAcctMatch2 have identical signatures. Only the operation name and
        ''' action string decide which remote operation runs.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetAcctMatch", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAcctMatch(ByVal userID As String) As String
            Dim results() As Object = Me.Invoke("GetAcctMatch", New Object() {userID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetAcctMatch(ByVal userID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetAcctMatch", New Object() {userID}, callback, asyncState)
        End Function
        
        Public Function EndGetAcctMatch(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' A separate remote operation from GetAcctMatch. Calling one in place of the other still
        ''' compiles and sends a valid request, so the name chosen at the call site matters.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetAcctMatch2", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAcctMatch2(ByVal userID As String) As String
            Dim results() As Object = Me.Invoke("GetAcctMatch2", New Object() {userID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetAcctMatch2(ByVal userID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin form for GetAcctMatch2. The name string ties it to that operation rather than
            ' to GetAcctMatch.
            Return Me.BeginInvoke("GetAcctMatch2", New Object() {userID}, callback, asyncState)
        End Function
        
        Public Function EndGetAcctMatch2(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' warrantcode is sent as an XML integer, so a code that does not fit in Integer cannot be
        ''' passed through this method.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetWarrantDetails", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetWarrantDetails(ByVal warrantcode As Integer) As String
            Dim results() As Object = Me.Invoke("SATS_GetWarrantDetails", New Object() {warrantcode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_GetWarrantDetails(ByVal warrantcode As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the warrant-details request. The integer is boxed into the argument array.
            Return Me.BeginInvoke("SATS_GetWarrantDetails", New Object() {warrantcode}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetWarrantDetails(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The first of four user-type lookups, named SATS_, FATS_, OATS_ and GFATS_. All four take
        ''' one string and return one string, and each maps to its own remote operation by name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetUserType", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetUserType(ByVal userid As String) As String
            ' The single userid argument becomes the only child of the request wrapper.
            Dim results() As Object = Me.Invoke("SATS_GetUserType", New Object() {userid})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_GetUserType(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetUserType", New Object() {userid}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetUserType(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Same shape as SATS_GetUserType but a different action string. The parameter name UserID,
        ''' with its casing, becomes the element name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetUserType", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetUserType(ByVal UserID As String) As String
            Dim results() As Object = Me.Invoke("FATS_GetUserType", New Object() {UserID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFATS_GetUserType(ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form for the FATS_ variant. It must be paired with EndFATS_GetUserType,
            ' not another variant's End method.
            Return Me.BeginInvoke("FATS_GetUserType", New Object() {UserID}, callback, asyncState)
        End Function
        
        Public Function EndFATS_GetUserType(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Third variant. It differs from the others only in operation name and action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_GetUserType", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function OATS_GetUserType(ByVal UserID As String) As String
            Dim results() As Object = Me.Invoke("OATS_GetUserType", New Object() {UserID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginOATS_GetUserType(ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the OATS_ user-type lookup and returns immediately.
            Return Me.BeginInvoke("OATS_GetUserType", New Object() {UserID}, callback, asyncState)
        End Function
        
        Public Function EndOATS_GetUserType(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Fourth variant, using the GFATS_ operation name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GFATS_GetUserType", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GFATS_GetUserType(ByVal UserID As String) As String
            Dim results() As Object = Me.Invoke("GFATS_GetUserType", New Object() {UserID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGFATS_GetUserType(ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form for the GFATS_ variant. Its result is collected with
            ' EndGFATS_GetUserType.
            Return Me.BeginInvoke("GFATS_GetUserType", New Object() {UserID}, callback, asyncState)
        End Function
        
        Public Function EndGFATS_GetUserType(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends userid then channel, both strings. The order is fixed by the array below.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetDDEAccount", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDDEAccount(ByVal userid As String, ByVal channel As String) As String
            ' The argument array order must follow the parameter order, or the channel value would
            ' go out as userid.
            Dim results() As Object = Me.Invoke("GetDDEAccount", New Object() {userid, channel})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetDDEAccount(ByVal userid As String, ByVal channel As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetDDEAccount", New Object() {userid, channel}, callback, asyncState)
        End Function
        
        Public Function EndGetDDEAccount(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Same signature as GetDDEAccount but a distinct remote operation, chosen only by name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetDDEAccount2", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDDEAccount2(ByVal userid As String, ByVal channel As String) As String
            Dim results() As Object = Me.Invoke("GetDDEAccount2", New Object() {userid, channel})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetDDEAccount2(ByVal userid As String, ByVal channel As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin form for GetDDEAccount2, using the same two-string argument order.
            Return Me.BeginInvoke("GetDDEAccount2", New Object() {userid, channel}, callback, asyncState)
        End Function
        
        Public Function EndGetDDEAccount2(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The parameter name DDEuserID is used as the XML element name, so it must keep this exact
        ''' spelling.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetSBAcctMatch", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSBAcctMatch(ByVal DDEuserID As String) As String
            Dim results() As Object = Me.Invoke("GetSBAcctMatch", New Object() {DDEuserID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetSBAcctMatch(ByVal DDEuserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the request. The single string is the whole argument array.
            Return Me.BeginInvoke("GetSBAcctMatch", New Object() {DDEuserID}, callback, asyncState)
        End Function
        
        Public Function EndGetSBAcctMatch(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends userid then computerName as strings and returns the service's string reply. No
        ''' password value is part of this request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/CheckLoginNoPwd", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckLoginNoPwd(ByVal userid As String, ByVal computerName As String) As String
            ' Blocks until the reply is parsed. A Nothing reply comes back as Nothing rather than
            ' an empty string.
            Dim results() As Object = Me.Invoke("CheckLoginNoPwd", New Object() {userid, computerName})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginCheckLoginNoPwd(ByVal userid As String, ByVal computerName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form of CheckLoginNoPwd. callback and asyncState pass through to the
            ' IAsyncResult unchanged.
            Return Me.BeginInvoke("CheckLoginNoPwd", New Object() {userid, computerName}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must be given the IAsyncResult from BeginCheckLoginNoPwd. It blocks if the call is still
        ''' running and rethrows any fault before returning the string at index 0.
        ''' </summary>
        Public Function EndCheckLoginNoPwd(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
    End Class
    
End Namespace
