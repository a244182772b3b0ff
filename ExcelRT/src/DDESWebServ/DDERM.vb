' Lets callers run the operations of a remote SOAP web service as ordinary method calls. The class
' inherits the framework's SOAP HTTP client, and its constructor points it at a fixed endpoint,
' which callers may replace through Url before making calls. Each operation has a blocking method
' that passes its arguments to Invoke and converts element 0 of the returned array, and most also
' have a Begin/End pair that sends the same request without blocking and collects the result
' later. Every form names its operation with a string that must match the attributed blocking
' method, because that method's attribute and signature define the request and response shape for
' all forms.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace DDESWebServ
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="DDERMSoap", [Namespace]:="http://tempuri.org/DDEws/DDERM")>  _
    Partial Public Class DDERM
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Creates a client aimed at the endpoint set below. Timeout, credentials and proxy keep
        ''' the base class defaults unless a caller sets them on the instance before the first call.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Every call on this instance goes to this address unless the caller assigns another
            ' Url first, so a different server can be used without editing this line.
            Me.Url = "http://203.0.113.77/DDEws/DDERM.asmx"
        End Sub
        
        ''' <summary>
        ''' The attribute sets the SOAPAction header, the namespace of the request and response
        ''' elements, literal encoding and wrapped parameter style. The request body is therefore
        ''' one element named after the operation, with one child per parameter. Invoke and
        ''' BeginInvoke look up this attribute through the operation name string, so renaming the
        ''' method without changing those strings breaks every form of the call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetHeartBeat", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHeartBeat() As String
            ' New Object(-1) {} is an empty array (upper bound -1, zero elements), so the wrapped
            ' request element has no children. Invoke blocks until the reply arrives; a SOAP fault
            ' from the server is raised as a SoapException and an HTTP failure as a WebException.
            Dim results() As Object = Me.Invoke("GetHeartBeat", New Object(-1) {})
            ' The wrapped response carries a single return value at index 0. CType to String
            ' passes a missing value through as Nothing rather than an empty string.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Returns at once without waiting for the reply. The callback runs when the response is
        ''' in, and asyncState is returned on the IAsyncResult, which must be handed to
        ''' EndGetHeartBeat to read the value.
        ''' </summary>
        Public Function BeginGetHeartBeat(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetHeartBeat", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult from BeginGetHeartBeat. If the request is still running
        ''' this call blocks until it finishes.
        ''' </summary>
        Public Function EndGetHeartBeat(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke rethrows any fault or transport error from the request, so failures in the
            ' non-blocking form appear here and not at the Begin call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Product is sent as a child element named Product. The wrapped style takes element names
        ''' from parameter names, so renaming this parameter changes the message the server
        ''' receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetLatestInfo", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLatestInfo(ByVal Product As String) As String
            ' Array positions map to the parameters of GetLatestInfo in declaration order; with a
            ' single argument the array holds one element.
            Dim results() As Object = Me.Invoke("GetLatestInfo", New Object() {Product})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Builds the same one-element array as the blocking form, so both forms send identical
        ''' requests for the same Product.
        ''' </summary>
        Public Function BeginGetLatestInfo(ByVal Product As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetLatestInfo", New Object() {Product}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Pairs with BeginGetLatestInfo. The response is read with the return type declared on
        ''' GetLatestInfo, which is why the cast below is to String.
        ''' </summary>
        Public Function EndGetLatestInfo(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' LogOut declares Object as its return type, so the response element is not bound to a
        ''' fixed type and the caller gets whatever the serializer produced, including Nothing when
        ''' no value is sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/LogOut", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LogOut(ByVal userid As String) As Object
            Dim results() As Object = Me.Invoke("LogOut", New Object() {userid})
            ' Unlike the String operations there is no CType here. Callers that need a particular
            ' type must convert the value themselves.
            Return results(0)
        End Function
        
        ''' <summary>
        ''' The non-blocking form sends the same single userid element as LogOut.
        ''' </summary>
        Public Function BeginLogOut(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("LogOut", New Object() {userid}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the raw Object in the same way as LogOut, with no conversion.
        ''' </summary>
        Public Function EndLogOut(ByVal asyncResult As System.IAsyncResult) As Object
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return results(0)
        End Function
        
        ''' <summary>
        ''' Sends userid, pwd and computerName as three child elements in that order. The meaning
        ''' and format of the returned String are set by the server.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/CheckLogin", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckLogin(ByVal userid As String, ByVal pwd As String, ByVal computerName As String) As String
            ' All three arguments are Strings, so reordering them in this array would still
            ' compile but would send each value under the wrong element.
            Dim results() As Object = Me.Invoke("CheckLogin", New Object() {userid, pwd, computerName})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The callback may run on a thread other than the caller's, so any UI work inside it needs
        ''' to be marshalled back to the UI thread.
        ''' </summary>
        Public Function BeginCheckLogin(ByVal userid As String, ByVal pwd As String, ByVal computerName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckLogin", New Object() {userid, pwd, computerName}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Ends a request started by BeginCheckLogin and rethrows any fault it produced.
        ''' </summary>
        Public Function EndCheckLogin(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The reply is a Boolean, sent as a single element in the wrapped response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/ChangePwd", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ChangePwd(ByVal userid As String, ByVal Opwd As String, ByVal Npwd As String) As Boolean
            ' Opwd goes before Npwd. Swapping them would still compile because both are String,
            ' but the server would receive the values in the wrong elements.
            Dim results() As Object = Me.Invoke("ChangePwd", New Object() {userid, Opwd, Npwd})
            ' CType on an Object uses the Visual Basic conversion rules, which turn Nothing into
            ' False, so a missing value reads the same as False.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' The non-blocking form sends the same three elements, in the same order as ChangePwd.
        ''' </summary>
        Public Function BeginChangePwd(ByVal userid As String, ByVal Opwd As String, ByVal Npwd As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ChangePwd", New Object() {userid, Opwd, Npwd}, callback, asyncState)
        End Function
        
        Public Function EndChangePwd(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Uses the same conversion as ChangePwd, so Nothing becomes False here too.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Takes one userid and returns the String the server sends back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetEncryptPwd", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetEncryptPwd(ByVal userid As String) As String
            ' The one-element array maps to the userid child element of the request.
            Dim results() As Object = Me.Invoke("GetEncryptPwd", New Object() {userid})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The non-blocking form of GetEncryptPwd; its result comes only from EndGetEncryptPwd.
        ''' </summary>
        Public Function BeginGetEncryptPwd(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetEncryptPwd", New Object() {userid}, callback, asyncState)
        End Function
        
        Public Function EndGetEncryptPwd(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Like LogOut, this operation returns Object, so the result is handed back without a type
        ''' conversion.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/UpdateVersion", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateVersion(ByVal userid As String, ByVal version As String) As Object
            ' userid comes first and version second, matching the parameter order declared above.
            Dim results() As Object = Me.Invoke("UpdateVersion", New Object() {userid, version})
            Return results(0)
        End Function
        
        ''' <summary>
        ''' Sends the same two elements as UpdateVersion without waiting for the reply.
        ''' </summary>
        Public Function BeginUpdateVersion(ByVal userid As String, ByVal version As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateVersion", New Object() {userid, version}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the raw Object from the response, in the same way as UpdateVersion.
        ''' </summary>
        Public Function EndUpdateVersion(ByVal asyncResult As System.IAsyncResult) As Object
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return results(0)
        End Function
        
        ''' <summary>
        ''' Takes no arguments, like GetHeartBeat, so the request element is empty.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetAgreement", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAgreement() As String
            ' The empty array matches the empty parameter list; passing any element here would not
            ' match the method's signature.
            Dim results() As Object = Me.Invoke("GetAgreement", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts GetAgreement without blocking; EndGetAgreement must be called with the result to
        ''' get the String.
        ''' </summary>
        Public Function BeginGetAgreement(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetAgreement", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetAgreement(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes no arguments and returns one String from the server.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetMessage", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMessage() As String
            ' Same empty-argument pattern as GetHeartBeat and GetAgreement.
            Dim results() As Object = Me.Invoke("GetMessage", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts GetMessage without blocking; asyncState is returned unchanged on the IAsyncResult
        ''' for the caller's own use.
        ''' </summary>
        Public Function BeginGetMessage(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetMessage", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetMessage(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes FeederName and Location in that order. GetPMPIP has the same signature, so these
        ''' two methods differ only in the operation they name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetWDSIP", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWDSIP(ByVal FeederName As String, ByVal Location As String) As String
            ' The operation name string is what separates this call from GetPMPIP. Copying this
            ' line into the other method without changing the string would call the wrong
            ' operation.
            Dim results() As Object = Me.Invoke("GetWDSIP", New Object() {FeederName, Location})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends the same two elements as GetWDSIP, in the same order.
        ''' </summary>
        Public Function BeginGetWDSIP(ByVal FeederName As String, ByVal Location As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetWDSIP", New Object() {FeederName, Location}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Ends a request from BeginGetWDSIP and reads the String at index 0.
        ''' </summary>
        Public Function EndGetWDSIP(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Same parameters as GetWDSIP but a separate operation with its own SOAPAction.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetPMPIP", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPMPIP(ByVal FeederName As String, ByVal Location As String) As String
            ' FeederName and Location keep the order of the method's parameters.
            Dim results() As Object = Me.Invoke("GetPMPIP", New Object() {FeederName, Location})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts GetPMPIP without blocking; finish it with EndGetPMPIP.
        ''' </summary>
        Public Function BeginGetPMPIP(ByVal FeederName As String, ByVal Location As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetPMPIP", New Object() {FeederName, Location}, callback, asyncState)
        End Function
        
        Public Function EndGetPMPIP(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The parameter is spelled userID here, while most other operations use userid. Element
        ''' names come from parameter names, so this spelling is what reaches the server and should
        ''' only change if the service changes.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/GetPermission", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPermission(ByVal userID As String) As String
            ' Wraps the single user id in a one-element array for Invoke.
            Dim results() As Object = Me.Invoke("GetPermission", New Object() {userID})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The non-blocking form keeps the userID spelling, so it sends the same element name as
        ''' GetPermission.
        ''' </summary>
        Public Function BeginGetPermission(ByVal userID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetPermission", New Object() {userID}, callback, asyncState)
        End Function
        
        Public Function EndGetPermission(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes no arguments and returns the server's reply as one String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetSctyInfo", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetSctyInfo() As String
            ' Empty argument array, as with every operation whose method takes no parameters.
            Dim results() As Object = Me.Invoke("SATS_GetSctyInfo", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts SATS_GetSctyInfo without blocking; finish it with EndSATS_GetSctyInfo.
        ''' </summary>
        Public Function BeginSATS_GetSctyInfo(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetSctyInfo", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetSctyInfo(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes no arguments and returns a single String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetChineseName", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetChineseName() As String
            ' Only the operation name string separates this call from the other argument-free SATS
            ' operations.
            Dim results() As Object = Me.Invoke("SATS_GetChineseName", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_GetChineseName(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetChineseName", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetChineseName(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes no arguments and returns a single String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetStockName", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetStockName() As String
            ' The operation name must match this method's name for Invoke to find its attribute.
            Dim results() As Object = Me.Invoke("SATS_GetStockName", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_GetStockName(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetStockName", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetStockName(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes no arguments and returns the reply as one String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetStockCCMarketLUT", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetStockCCMarketLUT() As String
            ' The empty array sends the request element with no children.
            Dim results() As Object = Me.Invoke("SATS_GetStockCCMarketLUT", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_GetStockCCMarketLUT(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetStockCCMarketLUT", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetStockCCMarketLUT(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes one userid, sent as an element with that name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_RequestList", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_RequestList(ByVal userid As String) As String
            ' The one-element array maps to the userid parameter.
            Dim results() As Object = Me.Invoke("SATS_RequestList", New Object() {userid})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts SATS_RequestList without blocking; finish it with EndSATS_RequestList.
        ''' </summary>
        Public Function BeginSATS_RequestList(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_RequestList", New Object() {userid}, callback, asyncState)
        End Function
        
        Public Function EndSATS_RequestList(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes one userid and returns the reply as a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetAcct", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetAcct(ByVal userid As String) As String
            ' The one-element array maps to the userid child element.
            Dim results() As Object = Me.Invoke("SATS_GetAcct", New Object() {userid})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_GetAcct(ByVal userid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetAcct", New Object() {userid}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetAcct(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' A separate operation from GetPermission, with its own SOAPAction, even though both take
        ''' one user id and return a String. The parameter here is the lower-case userid, and that
        ''' is the element name sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetPermission", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetPermission(ByVal userid As String) As String
            ' The operation name picks the SATS_ variant; passing "GetPermission" here would call
            ' the other operation.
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
        ''' Takes no arguments and returns a single String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetIndexClosing", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetIndexClosing() As String
            ' Same empty-argument pattern as the other parameterless operations.
            Dim results() As Object = Me.Invoke("SATS_GetIndexClosing", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_GetIndexClosing(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetIndexClosing", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetIndexClosing(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes no arguments and returns a single String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetBrokerName", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetBrokerName() As String
            ' The empty array sends the request element with no children.
            Dim results() As Object = Me.Invoke("SATS_GetBrokerName", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_GetBrokerName(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetBrokerName", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetBrokerName(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes no arguments and returns a single String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetWarrantIssuer", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetWarrantIssuer() As String
            ' The operation name must match this method's name so Invoke finds its attribute.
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
        ''' securities is sent as one String element. Any list or separator format inside it is
        ''' whatever the server expects; this client sends it unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetMarketinfo", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetMarketinfo(ByVal securities As String) As String
            ' The one-element array maps to the securities parameter.
            Dim results() As Object = Me.Invoke("SATS_GetMarketinfo", New Object() {securities})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSATS_GetMarketinfo(ByVal securities As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetMarketinfo", New Object() {securities}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetMarketinfo(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' accode is a String but Sctycode is an Integer, so the code is written as an integer
        ''' element. The reply is read as a Long, not a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetNetQuantity", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetNetQuantity(ByVal accode As String, ByVal Sctycode As Integer) As Long
            ' The Integer is boxed into the Object array, and the serializer writes it using the
            ' declared Integer parameter type.
            Dim results() As Object = Me.Invoke("SATS_GetNetQuantity", New Object() {accode, Sctycode})
            ' CType to Long follows the Visual Basic conversion rules, so a missing value
            ' (Nothing) becomes 0.
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Sends the same String and Integer pair as SATS_GetNetQuantity without blocking.
        ''' </summary>
        Public Function BeginSATS_GetNetQuantity(ByVal accode As String, ByVal Sctycode As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetNetQuantity", New Object() {accode, Sctycode}, callback, asyncState)
        End Function
        
        Public Function EndSATS_GetNetQuantity(ByVal asyncResult As System.IAsyncResult) As Long
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Uses the same Long conversion as the blocking form, so Nothing again becomes 0.
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Takes stockcode as an Integer and returns a String, so any number formatting of the
        ''' price is done by the server.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/SATS_GetLastPrice", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SATS_GetLastPrice(ByVal stockcode As Integer) As String
            ' The boxed Integer is the only element, matching the single stockcode parameter.
            Dim results() As Object = Me.Invoke("SATS_GetLastPrice", New Object() {stockcode})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts the request and returns at once. The IAsyncResult carries the response, which
        ''' EndInvoke can read with this class's EndInvoke.
        ''' </summary>
        Public Function BeginSATS_GetLastPrice(ByVal stockcode As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SATS_GetLastPrice", New Object() {stockcode}, callback, asyncState)
        End Function
        
    End Class
    
End Namespace
