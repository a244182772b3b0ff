Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace DDESWebServ
    
    ''' <summary>
    ''' Client proxy that calls a remote SOAP web service over HTTP, using document/literal messages
    ''' built by the SoapHttpClientProtocol base class. Each remote operation appears three times: a
    ''' blocking method, and a Begin/End pair for asynchronous use. The blocking method and Begin
    ''' pack the arguments into an Object array in signature order and pass it, with the operation
    ''' name, to Invoke or BeginInvoke. The base class then serializes the request using the
    ''' attributes and parameter names of the blocking method it finds by that name. End hands the
    ''' IAsyncResult to EndInvoke, and every method reads the reply from element zero of the
    ''' returned array. The class declares no fields, so its only state is inherited, chiefly Url,
    ''' which the constructor sets and every request reads; each Begin call must be finished by its
    ''' matching End call with the same IAsyncResult.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="DDERMSoap", [Namespace]:="http://tempuri.org/DDEws/DDERM")>  _
    Public Class DDERM
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Builds a proxy bound to a default endpoint; no network traffic happens here, only when
        ''' one of the operation methods below runs.
        ''' </summary>
        Public Sub New()
            ' An explicit base constructor call must be the first statement in VB; it creates the
            ' inherited protocol state that the Url assignment and every later Invoke rely on.
            MyBase.New
            ' Every Invoke and BeginInvoke in this class sends to whatever Url holds at call time,
            ' so a caller can redirect an instance by assigning Url after construction and before
            ' the first request; this default is a fixed literal host address.
            Me.Url = "http://192.168.18.103/DDEws/DDERM.asmx"
        End Sub
        
        ''' <summary>
        ''' Blocking call for the parameterless GetHeartBeat operation. The attribute supplies the
        ''' SOAPAction header value and the request and response namespaces. Literal with Wrapped
        ''' makes the SOAP body one element named after the operation, with one child per VB
        ''' parameter, here none.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetHeartBeat", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHeartBeat() As String
            ' New Object(-1) {} has upper bound -1 and so length zero, the argument array an
            ' operation without parameters needs. The name string must equal this method's own
            ' name, because Invoke finds the serialization metadata by looking that method up on
            ' the class.
            Dim results() As Object = Me.Invoke("GetHeartBeat", New Object(-1) {})
            ' Element zero of the returned array holds the operation's return value. CType passes
            ' Nothing through unchanged, so callers should allow for a Nothing String.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking and returns at once. callback, if supplied,
        ''' runs when the response arrives, and asyncState comes back untouched as the AsyncState of
        ''' the returned IAsyncResult.
        ''' </summary>
        Public Function BeginGetHeartBeat(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetHeartBeat", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult from BeginGetHeartBeat. It waits if the request is still
        ''' running and rethrows any SOAP fault or transport error, so every Begin call needs one
        ''' End call for failures to surface.
        ''' </summary>
        Public Function EndGetHeartBeat(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends one String, serialized as a child element named Product with a capital P. Wrapped
        ''' binding names elements after VB parameters, so renaming this parameter would change the
        ''' XML the service receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetLatestInfo", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLatestInfo(ByVal Product As String) As String
            ' Invoke pairs array entries with the method's parameters by position, so this array
            ' and the parameter list have to change together.
            Dim results() As Object = Me.Invoke("GetLatestInfo", New Object() {Product})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The arguments before callback and asyncState mirror the blocking signature. The same
        ''' array layout is required here, since BeginInvoke resolves the same GetLatestInfo
        ''' metadata by name.
        ''' </summary>
        Public Function BeginGetLatestInfo(ByVal Product As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetLatestInfo", New Object() {Product}, callback, asyncState)
        End Function
        
        Public Function EndGetLatestInfo(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke does not check which Begin method produced asyncResult. An IAsyncResult
            ' from another operation would put that operation's value in results(0), and the CType
            ' below would then convert it or throw.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Declared to return Object rather than a concrete type, so the reply is handed back
        ''' without conversion. Its runtime type depends on how the response element deserializes,
        ''' and callers must test it before use.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/LogOut", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LogOut(ByVal userid As String) As Object
            ' userid, all lower case, becomes the child element name. Other operations here spell
            ' it userID, UserID or Userid. XML names are case-sensitive, so each spelling must
            ' stay exactly as written.
            Dim results() As Object = Me.Invoke("LogOut", New Object() {userid})
            ' No CType here: results(0) is returned as is and may be Nothing.
            Return results(0)
        End Function
        
        Public Function BeginLogOut(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same single-element array as LogOut. callback and asyncState are consumed by
            ' BeginInvoke and are never serialized into the request.
            Return Me.BeginInvoke("LogOut", New Object() {userid}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns Object like LogOut, so the asynchronous path gives callers no more type
        ''' information than the blocking one.
        ''' </summary>
        Public Function EndLogOut(ByVal asyncResult As System.IAsyncResult) As Object
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return results(0)
        End Function
        
        ''' <summary>
        ''' Sends three String elements, userid, pwd and computerName, in that order. The reply
        ''' comes back as a String, and this proxy gives its content no meaning of its own.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/CheckLogin", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckLogin(ByVal userid As String, ByVal pwd As String, ByVal computerName As String) As String
            ' All three arguments are Strings, so swapping two entries in this array would still
            ' compile and serialize. It would, however, deliver pwd's value under the userid
            ' element or the like.
            Dim results() As Object = Me.Invoke("CheckLogin", New Object() {userid, pwd, computerName})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The argument values are captured into the request array when Begin runs. Strings are
        ''' immutable, so reassigning the caller's variables afterwards cannot change what is sent.
        ''' </summary>
        Public Function BeginCheckLogin(ByVal userid As String, ByVal pwd As String, ByVal computerName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckLogin", New Object() {userid, pwd, computerName}, callback, asyncState)
        End Function
        
        Public Function EndCheckLogin(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' One of the few Boolean results in the class. userid, Opwd and Npwd are sent in that
        ''' order as elements with exactly those names.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/ChangePwd", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ChangePwd(ByVal userid As String, ByVal Opwd As String, ByVal Npwd As String) As Boolean
            Dim results() As Object = Me.Invoke("ChangePwd", New Object() {userid, Opwd, Npwd})
            ' If results(0) were Nothing, CType would turn it into False. A missing value
            ' therefore looks the same to callers as a false reply.
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginChangePwd(ByVal userid As String, ByVal Opwd As String, ByVal Npwd As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ChangePwd", New Object() {userid, Opwd, Npwd}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Shows why End calls must match their Begin. Given an IAsyncResult from
        ''' BeginGetLatestInfo whose reply was the text "abc", the CType below would throw
        ''' InvalidCastException, while a reply of "True" would quietly become True.
        ''' </summary>
        Public Function EndChangePwd(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Takes only userid and returns a String. The proxy does no encoding or decoding of that
        ''' value; the deserialized text passes through CType unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetEncryptPwd", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetEncryptPwd(ByVal userid As String) As String
            Dim results() As Object = Me.Invoke("GetEncryptPwd", New Object() {userid})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' BeginInvoke receives the same one-element array as GetEncryptPwd, and the name string is
        ''' the blocking method's name, not BeginGetEncryptPwd.
        ''' </summary>
        Public Function BeginGetEncryptPwd(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetEncryptPwd", New Object() {userid}, callback, asyncState)
        End Function
        
        Public Function EndGetEncryptPwd(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Second operation returning Object. Both userid and version are Strings, so version must
        ''' already be text when passed, and the reply comes back unconverted.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/UpdateVersion", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateVersion(ByVal userid As String, ByVal version As String) As Object
            ' The order is userid, then version. Both are Strings, so a swap would compile and
            ' send each value under the other's element name.
            Dim results() As Object = Me.Invoke("UpdateVersion", New Object() {userid, version})
            Return results(0)
        End Function
        
        Public Function BeginUpdateVersion(ByVal userid As String, ByVal version As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateVersion", New Object() {userid, version}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Mirrors UpdateVersion: results(0) is returned with no CType, so the async form can also
        ''' yield Nothing or an arbitrary object.
        ''' </summary>
        Public Function EndUpdateVersion(ByVal asyncResult As System.IAsyncResult) As Object
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return results(0)
        End Function
        
        ''' <summary>
        ''' Parameterless String operation. Its SOAPAction is the shared service namespace followed
        ''' by the operation name, the pattern every attribute in this class follows.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetAgreement", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAgreement() As String
            ' Invoke blocks until the response arrives or the inherited Timeout elapses. A timeout
            ' throws instead of returning.
            Dim results() As Object = Me.Invoke("GetAgreement", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The calling thread continues while the request runs; the reply is collected only through
        ''' EndGetAgreement with the returned IAsyncResult.
        ''' </summary>
        Public Function BeginGetAgreement(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetAgreement", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetAgreement(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Same shape as GetAgreement; only the operation name and SOAPAction differ. Both have to
        ''' match what the service expects, because nothing else in the request identifies the
        ''' operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetMessage", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMessage() As String
            Dim results() As Object = Me.Invoke("GetMessage", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The completion callback runs on a thread the runtime chooses, not necessarily the one
        ''' that called Begin. Code it runs must not assume the caller's thread.
        ''' </summary>
        Public Function BeginGetMessage(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetMessage", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetMessage(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke waits if the response has not yet arrived. Calling End straight after
            ' Begin therefore behaves like the blocking GetMessage.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Two Strings, FeederName then Location, sent as elements with those exact mixed-case
        ''' names; the reply is a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetWDSIP", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWDSIP(ByVal FeederName As String, ByVal Location As String) As String
            ' FeederName must come first and Location second to line up with the parameter list
            ' that Invoke reads from this method.
            Dim results() As Object = Me.Invoke("GetWDSIP", New Object() {FeederName, Location})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetWDSIP(ByVal FeederName As String, ByVal Location As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetWDSIP", New Object() {FeederName, Location}, callback, asyncState)
        End Function
        
        Public Function EndGetWDSIP(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The parameter is spelled userID here, so the request element is userID, not the userid
        ''' used by LogOut or CheckLogin. Keep that spelling when editing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetPermission", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPermission(ByVal userID As String) As String
            Dim results() As Object = Me.Invoke("GetPermission", New Object() {userID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetPermission(ByVal userID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The operation name given to BeginInvoke is GetPermission, the blocking method, whose
            ' attribute and parameters drive serialization for both paths.
            Return Me.BeginInvoke("GetPermission", New Object() {userID}, callback, asyncState)
        End Function
        
        Public Function EndGetPermission(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Parameterless String operation. The underscore is part of the operation name and the
        ''' SOAPAction, so the Invoke string and the attribute must both keep it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetSctyInfo", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetSctyInfo() As String
            Dim results() As Object = Me.Invoke("SATS_GetSctyInfo", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_GetSctyInfo(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetSctyInfo", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetSctyInfo(ByVal asyncResult As System.IAsyncResult) As String
            ' This End method's only link to BeginSATS_GetSctyInfo is the IAsyncResult the caller
            ' passes in; nothing in the name is checked at run time.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Another parameterless String operation. The proxy keeps no cache, so each call makes a
        ''' fresh HTTP round trip.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetChineseName", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetChineseName() As String
            Dim results() As Object = Me.Invoke("SATS_GetChineseName", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Returns before the network request finishes. Failures surface only when
        ''' EndSATS_GetChineseName is called.
        ''' </summary>
        Public Function BeginSATS_GetChineseName(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetChineseName", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetChineseName(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Parameterless String operation. The reply is handed to the caller as one String, with no
        ''' parsing done here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetStockName", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetStockName() As String
            Dim results() As Object = Me.Invoke("SATS_GetStockName", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' asyncState may be any object, including Nothing; it exists only to carry the caller's
        ''' context to the callback.
        ''' </summary>
        Public Function BeginSATS_GetStockName(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetStockName", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetStockName(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends one element named userid, lower case, and returns a String. FATS_RequestList
        ''' spells its argument UserID, so the two requests differ in element name as well as in
        ''' operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_RequestList", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_RequestList(ByVal userid As String) As String
            Dim results() As Object = Me.Invoke("SATS_RequestList", New Object() {userid})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The Begin overload adds only callback and asyncState after userid; the request body is
        ''' identical to the blocking form's.
        ''' </summary>
        Public Function BeginSATS_RequestList(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_RequestList", New Object() {userid}, callback, asyncState)
        End Function
        
        Public Function EndSATS_RequestList(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Single userid parameter and a String reply. The element sits in the RequestNamespace
        ''' from the attribute, which all operations in this class share.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetAcct", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetAcct(ByVal userid As String) As String
            Dim results() As Object = Me.Invoke("SATS_GetAcct", New Object() {userid})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_GetAcct(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetAcct", New Object() {userid}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Same End pattern as the others: results(0) is cast to String, and a reply from a
        ''' different Begin call would be cast too, without complaint.
        ''' </summary>
        Public Function EndSATS_GetAcct(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Differs from GetPermission by operation name and SOAPAction, and uses lower-case userid.
        ''' The two cannot be merged, because each sends a different SOAPAction and body element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetPermission", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetPermission(ByVal userid As String) As String
            Dim results() As Object = Me.Invoke("SATS_GetPermission", New Object() {userid})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_GetPermission(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetPermission", New Object() {userid}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetPermission(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Parameterless String operation. The blocking form holds the calling thread for the whole
        ''' round trip, which the Begin/End pair below avoids.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetIndexClosing", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetIndexClosing() As String
            Dim results() As Object = Me.Invoke("SATS_GetIndexClosing", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The IAsyncResult returned here also exposes IsCompleted and AsyncWaitHandle. A caller
        ''' can poll it or wait on it instead of supplying a callback.
        ''' </summary>
        Public Function BeginSATS_GetIndexClosing(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetIndexClosing", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetIndexClosing(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Parameterless, using the zero-length argument array. Adding a parameter would mean
        ''' changing the array, the Begin overload and the parameter list together, since the
        ''' parameter name becomes the element name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetBrokerName", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetBrokerName() As String
            Dim results() As Object = Me.Invoke("SATS_GetBrokerName", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin and End for this operation share the zero-length array and the operation name
        ''' string with the blocking form.
        ''' </summary>
        Public Function BeginSATS_GetBrokerName(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetBrokerName", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetBrokerName(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Parameterless String operation. DebuggerStepThrough on the class makes a debugger step
        ''' over this proxy code rather than into it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetWarrantIssuer", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetWarrantIssuer() As String
            Dim results() As Object = Me.Invoke("SATS_GetWarrantIssuer", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_GetWarrantIssuer(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetWarrantIssuer", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetWarrantIssuer(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends one String element named securities. Note the lower-case i in Marketinfo, which
        ''' must match exactly in the method name, the Invoke string and the SOAPAction.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetMarketinfo", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetMarketinfo(ByVal securities As String) As String
            Dim results() As Object = Me.Invoke("SATS_GetMarketinfo", New Object() {securities})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' securities is captured into the request array at Begin time; only the String reference
        ''' is stored, and Strings cannot change afterwards.
        ''' </summary>
        Public Function BeginSATS_GetMarketinfo(ByVal securities As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetMarketinfo", New Object() {securities}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetMarketinfo(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Mixed-type request: accode is a String, Sctycode an Integer (xs:int, 32-bit), and the
        ''' reply is a Long (64-bit). A code above 2,147,483,647 cannot be passed without changing
        ''' this signature and the service contract together.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetNetQuantity", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetNetQuantity(ByVal accode As String, ByVal Sctycode As Integer) As Long
            ' Sctycode is boxed into the Object array, and the serializer writes it by its
            ' declared Integer type, so 1234 goes out as the text 1234.
            Dim results() As Object = Me.Invoke("SATS_GetNetQuantity", New Object() {accode, Sctycode})
            ' CType to Long turns a Nothing result into 0, so a zero quantity and a missing value
            ' look the same to callers.
            Return CType(results(0),Long)
        End Function
        
        Public Function BeginSATS_GetNetQuantity(ByVal accode As String, ByVal Sctycode As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetNetQuantity", New Object() {accode, Sctycode}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetNetQuantity(ByVal asyncResult As System.IAsyncResult) As Long
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Takes an Integer code, unlike SATS_GetMarketinfo which takes text, yet returns a String.
        ''' Any numeric parsing of the reply falls to the caller, including the choice of culture.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetLastPrice", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetLastPrice(ByVal stockcode As Integer) As String
            Dim results() As Object = Me.Invoke("SATS_GetLastPrice", New Object() {stockcode})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The Integer stockcode is boxed into the array at Begin time, exactly as in the blocking
        ''' form.
        ''' </summary>
        Public Function BeginSATS_GetLastPrice(ByVal stockcode As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetLastPrice", New Object() {stockcode}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetLastPrice(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Single String accode, lower case. SATS_GetPositions and FATS_RecoverOrders share the
        ''' same element name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetAcctDetails", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetAcctDetails(ByVal accode As String) As String
            Dim results() As Object = Me.Invoke("SATS_GetAcctDetails", New Object() {accode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_GetAcctDetails(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetAcctDetails", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetAcctDetails(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Single accode parameter. Wrapped style expects the reply as an element named after the
        ''' operation plus Response, in the ResponseNamespace; its single child becomes results(0).
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetPositions", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetPositions(ByVal accode As String) As String
            Dim results() As Object = Me.Invoke("SATS_GetPositions", New Object() {accode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_GetPositions(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetPositions", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetPositions(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Largest request in the class: sixteen values in signature order. orderqty, ref1 and ref2
        ''' are Long, orderprice is a Double, and the rest, including ShortSell, AllOrNothing,
        ''' OddLot and ConfirmFlag, are Strings; the reply is a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_InputOrder", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_InputOrder(ByVal accode As String, ByVal sctycode As String, ByVal orderside As String, ByVal ordertype As String, ByVal orderqty As Long, ByVal orderprice As Double, ByVal aecode As String, ByVal inputer As String, ByVal dsi As String, ByVal ShortSell As String, ByVal AllOrNothing As String, ByVal OddLot As String, ByVal ConfirmFlag As String, ByVal ref1 As Long, ByVal ref2 As Long, ByVal usercode As String) As String
            ' Positional packing makes this array the riskiest edit. ref1 and ref2 are both Long
            ' and most other entries are Strings, so swapping neighbours compiles and serializes
            ' cleanly but sends each value under the wrong element name.
            Dim results() As Object = Me.Invoke("SATS_InputOrder", New Object() {accode, sctycode, orderside, ordertype, orderqty, orderprice, aecode, inputer, dsi, ShortSell, AllOrNothing, OddLot, ConfirmFlag, ref1, ref2, usercode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_InputOrder(ByVal accode As String, ByVal sctycode As String, ByVal orderside As String, ByVal ordertype As String, ByVal orderqty As Long, ByVal orderprice As Double, ByVal aecode As String, ByVal inputer As String, ByVal dsi As String, ByVal ShortSell As String, ByVal AllOrNothing As String, ByVal OddLot As String, ByVal ConfirmFlag As String, ByVal ref1 As Long, ByVal ref2 As Long, ByVal usercode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This array must match the one in SATS_InputOrder entry for entry. orderprice is
            ' written by the serializer in culture-invariant form, so 12.5 is sent as 12.5 even
            ' where the local decimal separator is a comma.
            Return Me.BeginInvoke("SATS_InputOrder", New Object() {accode, sctycode, orderside, ordertype, orderqty, orderprice, aecode, inputer, dsi, ShortSell, AllOrNothing, OddLot, ConfirmFlag, ref1, ref2, usercode}, callback, asyncState)
        End Function
        
        Public Function EndSATS_InputOrder(ByVal asyncResult As System.IAsyncResult) As String
            ' As in the blocking form, the String reply passes through CType unchanged, and any
            ' structure inside it is left to the caller.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends userid (String), usertype (Integer) and inputNo (Long) in that order. Integer and
        ''' Long map to different XML Schema types, int and long, so neither type may be changed on
        ''' this side alone.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_RecoverAllOrdersWithShortSell", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_RecoverAllOrdersWithShortSell(ByVal userid As String, ByVal usertype As Integer, ByVal inputNo As Long) As String
            Dim results() As Object = Me.Invoke("SATS_RecoverAllOrdersWithShortSell", New Object() {userid, usertype, inputNo})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin takes the same three values first, then callback and asyncState; the array layout
        ''' is shared with the blocking call.
        ''' </summary>
        Public Function BeginSATS_RecoverAllOrdersWithShortSell(ByVal userid As String, ByVal usertype As Integer, ByVal inputNo As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_RecoverAllOrdersWithShortSell", New Object() {userid, usertype, inputNo}, callback, asyncState)
        End Function
        
        Public Function EndSATS_RecoverAllOrdersWithShortSell(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Six parameters: order_no, reduceQty, ref1 and ref2 are Long, while withdrawby and
        ''' usercode are Strings. reduceQty is Long here but Integer in FATS_ReduceOrder_DDE, so one
        ''' caller-side value cannot feed both without a conversion check.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_CancelOrder_DDE", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_CancelOrder_DDE(ByVal order_no As Long, ByVal reduceQty As Long, ByVal withdrawby As String, ByVal ref1 As Long, ByVal ref2 As Long, ByVal usercode As String) As String
            ' withdrawby is all lower case here, while FATS_ReduceOrder_DDE spells it withdrawBy.
            ' Each spelling is a distinct element name and must stay as written.
            Dim results() As Object = Me.Invoke("SATS_CancelOrder_DDE", New Object() {order_no, reduceQty, withdrawby, ref1, ref2, usercode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_CancelOrder_DDE(ByVal order_no As Long, ByVal reduceQty As Long, ByVal withdrawby As String, ByVal ref1 As Long, ByVal ref2 As Long, ByVal usercode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_CancelOrder_DDE", New Object() {order_no, reduceQty, withdrawby, ref1, ref2, usercode}, callback, asyncState)
        End Function
        
        Public Function EndSATS_CancelOrder_DDE(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends order_no (Long), newPrice (Double), newQty (Long), then ModifyBy and channel
        ''' (Strings). ModifyBy and channel could be swapped with no error.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_ModifyOrder_DDE", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_ModifyOrder_DDE(ByVal order_no As Long, ByVal newPrice As Double, ByVal newQty As Long, ByVal ModifyBy As String, ByVal channel As String) As String
            ' The compiler does not catch a swap of newPrice and newQty here, because the array is
            ' typed Object. Entry types are matched against the parameter list only when the
            ' request is serialized.
            Dim results() As Object = Me.Invoke("SATS_ModifyOrder_DDE", New Object() {order_no, newPrice, newQty, ModifyBy, channel})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_ModifyOrder_DDE(ByVal order_no As Long, ByVal newPrice As Double, ByVal newQty As Long, ByVal ModifyBy As String, ByVal channel As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_ModifyOrder_DDE", New Object() {order_no, newPrice, newQty, ModifyBy, channel}, callback, asyncState)
        End Function
        
        Public Function EndSATS_ModifyOrder_DDE(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Single accode parameter returning a String. Same element name as the SATS account calls,
        ''' but a separate operation and SOAPAction.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_RecoverOrders", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_RecoverOrders(ByVal accode As String) As String
            Dim results() As Object = Me.Invoke("FATS_RecoverOrders", New Object() {accode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFATS_RecoverOrders(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FATS_RecoverOrders", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndFATS_RecoverOrders(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Same sixteen-parameter list as FATS_InputOrder, differing only in operation name and
        ''' SOAPAction. The reply is converted to Long rather than String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_ReInputOrder", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_ReInputOrder(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal pwd As String, ByVal ordertype As Integer, ByVal uniquekey As String, ByVal inputsource As String) As Long
            ' m, y, buy, dealer, delta and ordertype are all Integers, and most of the remaining
            ' entries are Strings. Reordering within either group passes compilation and
            ' serialization unnoticed.
            Dim results() As Object = Me.Invoke("FATS_ReInputOrder", New Object() {accode, contract, m, y, exchange, buy, price, qty, ae, dealer, inputby, delta, pwd, ordertype, uniquekey, inputsource})
            Return CType(results(0),Long)
        End Function
        
        Public Function BeginFATS_ReInputOrder(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal pwd As String, ByVal ordertype As Integer, ByVal uniquekey As String, ByVal inputsource As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Array identical to the blocking form. pwd is a plain String argument like the others
            ' and is serialized as an element named pwd.
            Return Me.BeginInvoke("FATS_ReInputOrder", New Object() {accode, contract, m, y, exchange, buy, price, qty, ae, dealer, inputby, delta, pwd, ordertype, uniquekey, inputsource}, callback, asyncState)
        End Function
        
        Public Function EndFATS_ReInputOrder(ByVal asyncResult As System.IAsyncResult) As Long
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Sixteen parameters. The short names m and y become elements literally named m and y,
        ''' price is a Double written in invariant form, and the reply is a Long.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_InputOrder", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_InputOrder(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal pwd As String, ByVal ordertype As Integer, ByVal uniquekey As String, ByVal inputsource As String) As Long
            ' This list and the one in FATS_ReInputOrder are the same list under different
            ' operation names. The compiler cannot check an Object array against the signature, so
            ' keeping all four arrays for these two operations aligned is up to the editor.
            Dim results() As Object = Me.Invoke("FATS_InputOrder", New Object() {accode, contract, m, y, exchange, buy, price, qty, ae, dealer, inputby, delta, pwd, ordertype, uniquekey, inputsource})
            Return CType(results(0),Long)
        End Function
        
        Public Function BeginFATS_InputOrder(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal pwd As String, ByVal ordertype As Integer, ByVal uniquekey As String, ByVal inputsource As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FATS_InputOrder", New Object() {accode, contract, m, y, exchange, buy, price, qty, ae, dealer, inputby, delta, pwd, ordertype, uniquekey, inputsource}, callback, asyncState)
        End Function
        
        Public Function EndFATS_InputOrder(ByVal asyncResult As System.IAsyncResult) As Long
            ' If asyncResult came from BeginSATS_InputOrder, results(0) would be a String and
            ' CType below would try to parse it. "42" would yield 42, while non-numeric text would
            ' throw InvalidCastException.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Single accode parameter. The serializer reads the reply as a Double from its XML text in
        ''' invariant form, so CType here only unboxes it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_Equity", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_Equity(ByVal accode As String) As Double
            Dim results() As Object = Me.Invoke("FATS_Equity", New Object() {accode})
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' Same single-element array as FATS_Equity. The Double reply is available only from
        ''' EndFATS_Equity.
        ''' </summary>
        Public Function BeginFATS_Equity(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FATS_Equity", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndFATS_Equity(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' Sends accode (String) plus an Integer named D, as an element literally named D; the
        ''' reply is a Double.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetSpan", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetSpan(ByVal accode As String, ByVal D As Integer) As Double
            Dim results() As Object = Me.Invoke("FATS_GetSpan", New Object() {accode, D})
            Return CType(results(0),Double)
        End Function
        
        Public Function BeginFATS_GetSpan(ByVal accode As String, ByVal D As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FATS_GetSpan", New Object() {accode, D}, callback, asyncState)
        End Function
        
        Public Function EndFATS_GetSpan(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' Same parameters and Double reply as FATS_GetSpan. The request differs from
        ''' FATS_GetSpan's only in the wrapper element name and the SOAPAction.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetSpan_RollOrder", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetSpan_RollOrder(ByVal accode As String, ByVal D As Integer) As Double
            Dim results() As Object = Me.Invoke("FATS_GetSpan_RollOrder", New Object() {accode, D})
            Return CType(results(0),Double)
        End Function
        
        Public Function BeginFATS_GetSpan_RollOrder(ByVal accode As String, ByVal D As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FATS_GetSpan_RollOrder", New Object() {accode, D}, callback, asyncState)
        End Function
        
        Public Function EndFATS_GetSpan_RollOrder(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' order_no is Long but reduceQty is Integer, unlike SATS_CancelOrder_DDE where both are
        ''' Long. A reduction above 2,147,483,647 cannot be passed through this method.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_ReduceOrder_DDE", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_ReduceOrder_DDE(ByVal order_no As Long, ByVal reduceQty As Integer, ByVal withdrawBy As String) As String
            Dim results() As Object = Me.Invoke("FATS_ReduceOrder_DDE", New Object() {order_no, reduceQty, withdrawBy})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Same three-entry array as the blocking form; withdrawBy keeps its capital B as an
        ''' element name here too.
        ''' </summary>
        Public Function BeginFATS_ReduceOrder_DDE(ByVal order_no As Long, ByVal reduceQty As Integer, ByVal withdrawBy As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FATS_ReduceOrder_DDE", New Object() {order_no, reduceQty, withdrawBy}, callback, asyncState)
        End Function
        
        Public Function EndFATS_ReduceOrder_DDE(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The parameter is spelled UserID, so the request carries an element named UserID,
        ''' distinct from the userid element in SATS_RequestList.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_RequestList", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_RequestList(ByVal UserID As String) As String
            Dim results() As Object = Me.Invoke("FATS_RequestList", New Object() {UserID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFATS_RequestList(ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FATS_RequestList", New Object() {UserID}, callback, asyncState)
        End Function
        
        Public Function EndFATS_RequestList(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Parameterless String operation. Each call fetches afresh, since the proxy keeps nothing
        ''' between calls.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetContracts", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetContracts() As String
            Dim results() As Object = Me.Invoke("FATS_GetContracts", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFATS_GetContracts(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FATS_GetContracts", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndFATS_GetContracts(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Parameterless String operation. Like every method here, it throws SoapException when the
        ''' reply is a SOAP fault and WebException on transport failure; nothing in this class
        ''' catches either.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetStockFutureName", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetStockFutureName() As String
            Dim results() As Object = Me.Invoke("FATS_GetStockFutureName", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFATS_GetStockFutureName(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FATS_GetStockFutureName", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndFATS_GetStockFutureName(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' UserID spelling again. This is one of three permission operations, alongside
        ''' GetPermission and SATS_GetPermission, each with its own SOAPAction.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetPermission", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetPermission(ByVal UserID As String) As String
            Dim results() As Object = Me.Invoke("FATS_GetPermission", New Object() {UserID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFATS_GetPermission(ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FATS_GetPermission", New Object() {UserID}, callback, asyncState)
        End Function
        
        Public Function EndFATS_GetPermission(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The reply is converted to Integer, so it cannot exceed 2,147,483,647, and a Nothing
        ''' result becomes 0 through CType.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetMaxDContract", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetMaxDContract(ByVal UserID As String) As Integer
            Dim results() As Object = Me.Invoke("FATS_GetMaxDContract", New Object() {UserID})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginFATS_GetMaxDContract(ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FATS_GetMaxDContract", New Object() {UserID}, callback, asyncState)
        End Function
        
        Public Function EndFATS_GetMaxDContract(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' UserID parameter and a String reply. SATS_GetAcct uses lower-case userid, and
        ''' FFATS_FFGetAcct adds a Usertype argument.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetAcct", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetAcct(ByVal UserID As String) As String
            Dim results() As Object = Me.Invoke("FATS_GetAcct", New Object() {UserID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFATS_GetAcct(ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FATS_GetAcct", New Object() {UserID}, callback, asyncState)
        End Function
        
        Public Function EndFATS_GetAcct(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' accode String and order_no Integer, with an Integer reply. order_no is 32-bit here,
        ''' though the SATS and FATS cancel and reduce calls declare it Long, so a Long order number
        ''' above 2,147,483,647 cannot be converted to fit this call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FFATS_FFWithdrawOrder_DDE", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FFATS_FFWithdrawOrder_DDE(ByVal accode As String, ByVal order_no As Integer) As Integer
            Dim results() As Object = Me.Invoke("FFATS_FFWithdrawOrder_DDE", New Object() {accode, order_no})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginFFATS_FFWithdrawOrder_DDE(ByVal accode As String, ByVal order_no As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FFATS_FFWithdrawOrder_DDE", New Object() {accode, order_no}, callback, asyncState)
        End Function
        
        Public Function EndFFATS_FFWithdrawOrder_DDE(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Single accode parameter returning a String. The operation name repeats FF after the
        ''' FFATS_ prefix, and the Invoke string and SOAPAction must repeat it too.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FFATS_FFAllOrder", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FFATS_FFAllOrder(ByVal accode As String) As String
            Dim results() As Object = Me.Invoke("FFATS_FFAllOrder", New Object() {accode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFFATS_FFAllOrder(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FFATS_FFAllOrder", New Object() {accode}, callback, asyncState)
        End Function
        
        Public Function EndFFATS_FFAllOrder(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Twelve parameters in this order: accode, raw_contract_code, y, order_type, buy, price,
        ''' stopprice, qty, pc, ae, dealer, Submitted_by. The reply is an Integer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FFATS_FFInputOrder_DDE", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FFATS_FFInputOrder_DDE(ByVal accode As String, ByVal raw_contract_code As String, ByVal y As Integer, ByVal order_type As Integer, ByVal buy As Integer, ByVal price As Double, ByVal stopprice As Double, ByVal qty As Long, ByVal pc As Integer, ByVal ae As String, ByVal dealer As Integer, ByVal Submitted_by As String) As Integer
            ' price and stopprice are adjacent Doubles, so exchanging them here sends each value
            ' under the other's element name with no error. y, order_type, buy, pc and dealer are
            ' all Integers and carry the same risk.
            Dim results() As Object = Me.Invoke("FFATS_FFInputOrder_DDE", New Object() {accode, raw_contract_code, y, order_type, buy, price, stopprice, qty, pc, ae, dealer, Submitted_by})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginFFATS_FFInputOrder_DDE(ByVal accode As String, ByVal raw_contract_code As String, ByVal y As Integer, ByVal order_type As Integer, ByVal buy As Integer, ByVal price As Double, ByVal stopprice As Double, ByVal qty As Long, ByVal pc As Integer, ByVal ae As String, ByVal dealer As Integer, ByVal Submitted_by As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Must list the same twelve values in the same order as FFATS_FFInputOrder_DDE,
            ' followed only by callback and asyncState.
            Return Me.BeginInvoke("FFATS_FFInputOrder_DDE", New Object() {accode, raw_contract_code, y, order_type, buy, price, stopprice, qty, pc, ae, dealer, Submitted_by}, callback, asyncState)
        End Function
        
        Public Function EndFFATS_FFInputOrder_DDE(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Sends UserID (String) and UserType (Integer). FFATS_FFGetAcct takes the same two kinds
        ''' of value but spells them Userid and Usertype, so the element names differ in case.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FFATS_FFRequestList", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FFATS_FFRequestList(ByVal UserID As String, ByVal UserType As Integer) As String
            Dim results() As Object = Me.Invoke("FFATS_FFRequestList", New Object() {UserID, UserType})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFFATS_FFRequestList(ByVal UserID As String, ByVal UserType As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FFATS_FFRequestList", New Object() {UserID, UserType}, callback, asyncState)
        End Function
        
        Public Function EndFFATS_FFRequestList(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Userid and Usertype become the element names exactly as spelled. They must not be
        ''' normalised to match FFATS_FFRequestList.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FFATS_FFGetAcct", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FFATS_FFGetAcct(ByVal Userid As String, ByVal Usertype As Integer) As String
            Dim results() As Object = Me.Invoke("FFATS_FFGetAcct", New Object() {Userid, Usertype})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFFATS_FFGetAcct(ByVal Userid As String, ByVal Usertype As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FFATS_FFGetAcct", New Object() {Userid, Usertype}, callback, asyncState)
        End Function
        
        Public Function EndFFATS_FFGetAcct(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' version is an Integer here, whereas UpdateVersion and OATS_NewGetStockInfo take version
        ''' as a String. The serializer writes it as xs:int text, so 3 is sent as 3.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FFATS_FFGetContractInfo", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FFATS_FFGetContractInfo(ByVal version As Integer) As String
            Dim results() As Object = Me.Invoke("FFATS_FFGetContractInfo", New Object() {version})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFFATS_FFGetContractInfo(ByVal version As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FFATS_FFGetContractInfo", New Object() {version}, callback, asyncState)
        End Function
        
        Public Function EndFFATS_FFGetContractInfo(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Two Strings named cd and ex, sent in that order as elements with those exact names; the
        ''' reply is a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FFATS_FFMapContractCode", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FFATS_FFMapContractCode(ByVal cd As String, ByVal ex As String) As String
            Dim results() As Object = Me.Invoke("FFATS_FFMapContractCode", New Object() {cd, ex})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFFATS_FFMapContractCode(ByVal cd As String, ByVal ex As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FFATS_FFMapContractCode", New Object() {cd, ex}, callback, asyncState)
        End Function
        
        Public Function EndFFATS_FFMapContractCode(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Parameterless String operation using the zero-length argument array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FFATS_FFGetTradableContract", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FFATS_FFGetTradableContract() As String
            Dim results() As Object = Me.Invoke("FFATS_FFGetTradableContract", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The zero-length array is passed to BeginInvoke too. Only callback and asyncState differ
        ''' from the blocking form.
        ''' </summary>
        Public Function BeginFFATS_FFGetTradableContract(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FFATS_FFGetTradableContract", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndFFATS_FFGetTradableContract(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Parameterless String operation. The blocking form waits at most the inherited Timeout,
        ''' 100 seconds unless changed on the instance, before Invoke throws.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FFATS_FFGetDefaultContract", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FFATS_FFGetDefaultContract() As String
            Dim results() As Object = Me.Invoke("FFATS_FFGetDefaultContract", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFFATS_FFGetDefaultContract(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FFATS_FFGetDefaultContract", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndFFATS_FFGetDefaultContract(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Parameterless. Note the lower-case g in Newget, unlike OATS_NewGetStockInfo; it must
        ''' stay as is in the method name, the Invoke string and the SOAPAction.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_NewgetContracts", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function OATS_NewgetContracts() As String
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
        ''' version is a String here, so the caller controls its exact text; the reply is a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_NewGetStockInfo", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function OATS_NewGetStockInfo(ByVal version As String) As String
            Dim results() As Object = Me.Invoke("OATS_NewGetStockInfo", New Object() {version})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginOATS_NewGetStockInfo(ByVal version As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("OATS_NewGetStockInfo", New Object() {version}, callback, asyncState)
        End Function
        
        Public Function EndOATS_NewGetStockInfo(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' userID spelling, lower-case u and capital ID, with a String reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetMaxSymbol", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMaxSymbol(ByVal userID As String) As String
            Dim results() As Object = Me.Invoke("GetMaxSymbol", New Object() {userID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetMaxSymbol(ByVal userID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetMaxSymbol", New Object() {userID}, callback, asyncState)
        End Function
        
        Public Function EndGetMaxSymbol(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' userID again, with a String reply. GetSBAcctMatch uses an element named DDEuserID
        ''' instead.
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
        ''' warrantcode is an Integer. Like SATS_GetLastPrice, it takes a numeric code and returns a
        ''' String the caller must interpret.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetWarrantDetails", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetWarrantDetails(ByVal warrantcode As Integer) As String
            Dim results() As Object = Me.Invoke("SATS_GetWarrantDetails", New Object() {warrantcode})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_GetWarrantDetails(ByVal warrantcode As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetWarrantDetails", New Object() {warrantcode}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetWarrantDetails(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' First of three user-type operations. This one sends lower-case userid, while the FATS_
        ''' and OATS_ forms send UserID.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetUserType", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetUserType(ByVal userid As String) As String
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
        ''' Same shape as SATS_GetUserType, but with the UserID element name and its own SOAPAction.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetUserType", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetUserType(ByVal UserID As String) As String
            Dim results() As Object = Me.Invoke("FATS_GetUserType", New Object() {UserID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFATS_GetUserType(ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FATS_GetUserType", New Object() {UserID}, callback, asyncState)
        End Function
        
        Public Function EndFATS_GetUserType(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Third user-type variant. Same UserID element as FATS_GetUserType; only the operation
        ''' name and SOAPAction differ.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/OATS_GetUserType", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function OATS_GetUserType(ByVal UserID As String) As String
            Dim results() As Object = Me.Invoke("OATS_GetUserType", New Object() {UserID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginOATS_GetUserType(ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("OATS_GetUserType", New Object() {UserID}, callback, asyncState)
        End Function
        
        Public Function EndOATS_GetUserType(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends userid and channel as Strings. channel is also an element name in
        ''' SATS_ModifyOrder_DDE, but each belongs to its own operation's wrapper element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetDDEAccount", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDDEAccount(ByVal userid As String, ByVal channel As String) As String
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
        ''' The single parameter DDEuserID becomes an element with that exact mixed-case name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetSBAcctMatch", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSBAcctMatch(ByVal DDEuserID As String) As String
            Dim results() As Object = Me.Invoke("GetSBAcctMatch", New Object() {DDEuserID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetSBAcctMatch(ByVal DDEuserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSBAcctMatch", New Object() {DDEuserID}, callback, asyncState)
        End Function
        
        Public Function EndGetSBAcctMatch(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Two Strings, userid and computerName, the same element names CheckLogin uses minus pwd,
        ''' under a separate operation and SOAPAction.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/CheckLoginNoPwd", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckLoginNoPwd(ByVal userid As String, ByVal computerName As String) As String
            Dim results() As Object = Me.Invoke("CheckLoginNoPwd", New Object() {userid, computerName})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginCheckLoginNoPwd(ByVal userid As String, ByVal computerName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckLoginNoPwd", New Object() {userid, computerName}, callback, asyncState)
        End Function
        
        Public Function EndCheckLoginNoPwd(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Parameterless, with a String reply. Any time value inside it is text for the caller to
        ''' parse; this proxy does not convert it to a date.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_SynTime", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_SynTime() As String
            Dim results() As Object = Me.Invoke("FATS_SynTime", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginFATS_SynTime(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FATS_SynTime", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Last End method. It follows the same rule as the others: pass only the IAsyncResult from
        ''' BeginFATS_SynTime, or the String cast below applies to another operation's reply.
        ''' </summary>
        Public Function EndFATS_SynTime(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
    End Class
    
End Namespace
