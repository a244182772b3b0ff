' Exposes remote SOAP operations as typed methods by inheriting SoapHttpClientProtocol and handing
' every call to its Invoke, BeginInvoke or EndInvoke. Most operations appear as a trio: a
' synchronous method carrying SoapDocumentMethodAttribute, a Begin method that starts the same
' request without waiting, and an End method that collects it. The base class finds the attributed
' method by the name string passed in, so that string, the method name and the order of the
' argument array must agree. No fields are declared here; each request is built from its arguments
' plus the base class's settings, and results come back as element 0 of an object array.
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
        
        '''<remarks/>
        Public Function EndFATS_RequestList(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke waits until the call behind asyncResult has finished, then returns the
            ' response values with the operation's return value at index 0. A SOAP fault or
            ' transport error from that call is raised here, not when the call was started.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' CType converts the boxed value by Visual Basic conversion rules. If element 0 is
            ' Nothing, the String result is Nothing as well, so callers should test for Nothing
            ' before using string members.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetContracts", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetContracts() As String
            ' New Object(-1) {} builds an array whose upper bound is -1, which means it has zero
            ' elements, because this operation takes no arguments. Under the Wrapped parameter
            ' style an empty request wrapper element named after the operation is still sent.
            Dim results() As Object = Me.Invoke("FATS_GetContracts", New Object(-1) {})
            ' The response is converted only after Invoke returns. Invoke blocks the calling
            ' thread for the whole round trip, so a slow service stalls the caller up to the base
            ' class's timeout.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginFATS_GetContracts(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' BeginInvoke returns at once. The callback runs when the response arrives, and
            ' asyncState is handed back unchanged through the IAsyncResult's AsyncState, so one
            ' callback can tell concurrent calls apart.
            Return Me.BeginInvoke("FATS_GetContracts", New Object(-1) {}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFATS_GetContracts(ByVal asyncResult As System.IAsyncResult) As String
            ' The asyncResult must be the one returned by BeginFATS_GetContracts. The base class
            ' does not match it to this method's return type.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The conversion mirrors the synchronous FATS_GetContracts, so both paths give the
            ' same String for the same response.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetStockFutureName", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetStockFutureName() As String
            ' Same zero-argument pattern as FATS_GetContracts. Only the operation name string
            ' differs, and it must match this method's own name for the base class to find its
            ' attribute.
            Dim results() As Object = Me.Invoke("FATS_GetStockFutureName", New Object(-1) {})
            ' Returns Nothing when the response element is empty or missing, as in the other
            ' String wrappers.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginFATS_GetStockFutureName(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Passes the synchronous method's name rather than this method's name. BeginInvoke
            ' reads the SOAP metadata from the attributed method with that name, so renaming one
            ' without the other breaks the call at run time.
            Return Me.BeginInvoke("FATS_GetStockFutureName", New Object(-1) {}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFATS_GetStockFutureName(ByVal asyncResult As System.IAsyncResult) As String
            ' Any fault is raised here for the asynchronous path, so a callback that never calls
            ' this End method never sees the error.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetPermission", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetPermission(ByVal UserID As String) As String
            ' The one-element array sends UserID in position 0. The serializer pairs array entries
            ' with the signature's parameters by index, not by name.
            Dim results() As Object = Me.Invoke("FATS_GetPermission", New Object() {UserID})
            ' The result is returned as produced by the response; no trimming or parsing of the
            ' string happens here.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginFATS_GetPermission(ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The argument array is built again here rather than shared with FATS_GetPermission. A
            ' change to the parameter list must therefore be repeated in both arrays.
            Return Me.BeginInvoke("FATS_GetPermission", New Object() {UserID}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFATS_GetPermission(ByVal asyncResult As System.IAsyncResult) As String
            ' Waits for the outstanding request if it is still running, which blocks the calling
            ' thread when End is called before the callback fires.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetMaxDContract", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetMaxDContract(ByVal UserID As String) As Integer
            ' UserID goes out as the only wrapped parameter, in the same layout as
            ' FATS_GetPermission and FATS_GetAcct.
            Dim results() As Object = Me.Invoke("FATS_GetMaxDContract", New Object() {UserID})
            ' CType to Integer turns Nothing into 0, so a zero return is indistinguishable from an
            ' empty result at this level. A non-numeric boxed string would throw
            ' InvalidCastException.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginFATS_GetMaxDContract(ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same one-argument request as the synchronous form, started without waiting.
            Return Me.BeginInvoke("FATS_GetMaxDContract", New Object() {UserID}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFATS_GetMaxDContract(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Must receive the IAsyncResult from BeginFATS_GetMaxDContract for the Integer
            ' conversion below to apply to the right response.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same Integer conversion as the synchronous path, including 0 for Nothing.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetAcct", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetAcct(ByVal UserID As String) As String
            ' Another single-UserID operation. Only the name string sets it apart from
            ' FATS_GetPermission, so copying between these wrappers needs care with that string.
            Dim results() As Object = Me.Invoke("FATS_GetAcct", New Object() {UserID})
            ' Returned without further processing.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginFATS_GetAcct(ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Mirrors FATS_GetAcct's argument array, started asynchronously.
            Return Me.BeginInvoke("FATS_GetAcct", New Object() {UserID}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFATS_GetAcct(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' String conversion identical to the synchronous form.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetSpan_LongOptionsPositions", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetSpan_LongOptionsPositions(ByVal accode As String, ByVal contract As String, ByVal price As Double, ByVal EditPrice As Integer, ByVal WithOSOrder As Integer) As Double
            ' Five values in signature order: two strings, a Double, then two Integers. EditPrice
            ' and WithOSOrder are both Integer, so swapping them would still compile and would
            ' silently send wrong data.
            Dim results() As Object = Me.Invoke("FATS_GetSpan_LongOptionsPositions", New Object() {accode, contract, price, EditPrice, WithOSOrder})
            ' The Double comes back through CType. Nothing would become 0.0, the same value as a
            ' real zero result.
            Return CType(results(0),Double)
        End Function
        
        '''<remarks/>
        Public Function BeginFATS_GetSpan_LongOptionsPositions(ByVal accode As String, ByVal contract As String, ByVal price As Double, ByVal EditPrice As Integer, ByVal WithOSOrder As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Must list the same five values in the same order as
            ' FATS_GetSpan_LongOptionsPositions. The compiler does not compare the two arrays.
            Return Me.BeginInvoke("FATS_GetSpan_LongOptionsPositions", New Object() {accode, contract, price, EditPrice, WithOSOrder}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFATS_GetSpan_LongOptionsPositions(ByVal asyncResult As System.IAsyncResult) As Double
            ' Pairs with BeginFATS_GetSpan_LongOptionsPositions and returns a Double converted as
            ' in the synchronous method.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_Equity_LongOptions", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_Equity_LongOptions(ByVal accode As String) As Double
            ' Sends accode as the only argument.
            Dim results() As Object = Me.Invoke("FATS_Equity_LongOptions", New Object() {accode})
            ' Double conversion. An empty result yields 0.0 rather than an error.
            Return CType(results(0),Double)
        End Function
        
        '''<remarks/>
        Public Function BeginFATS_Equity_LongOptions(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form of FATS_Equity_LongOptions with the same single argument.
            Return Me.BeginInvoke("FATS_Equity_LongOptions", New Object() {accode}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFATS_Equity_LongOptions(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same Double conversion as the synchronous path.
            Return CType(results(0),Double)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetWDSIP", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetWDSIP(ByVal Source As String, ByVal Location As String) As String
            ' Source and Location are two Strings sent in that order. Reversing them compiles
            ' without complaint, so the order in the signature is the only guard.
            Dim results() As Object = Me.Invoke("FATS_GetWDSIP", New Object() {Source, Location})
            ' Returns the response string as is.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginFATS_GetWDSIP(ByVal Source As String, ByVal Location As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Repeats the Source, Location order of the synchronous method.
            Return Me.BeginInvoke("FATS_GetWDSIP", New Object() {Source, Location}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFATS_GetWDSIP(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' String result, Nothing when the response carries none.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_InputOrder_MultiCurr_AHFT", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_InputOrder_MultiCurr_AHFT(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal pwd As String, ByVal ordertype As Integer, ByVal uniquekey As String, ByVal inputsource As String, ByVal AHFT As Integer) As Long
            ' Seventeen values, in exactly the signature's order. Several neighbours share a type,
            ' such as m and y or buy and price's Integer neighbours, so a misplaced entry compiles
            ' and is sent as the wrong field. pwd is serialized into the request body like any
            ' other string.
            Dim results() As Object = Me.Invoke("FATS_InputOrder_MultiCurr_AHFT", New Object() {accode, contract, m, y, exchange, buy, price, qty, ae, dealer, inputby, delta, pwd, ordertype, uniquekey, inputsource, AHFT})
            ' The Long result is converted with CType. Nothing becomes 0, so a caller cannot tell
            ' an empty result from a returned zero.
            Return CType(results(0),Long)
        End Function
        
        '''<remarks/>
        Public Function BeginFATS_InputOrder_MultiCurr_AHFT(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal pwd As String, ByVal ordertype As Integer, ByVal uniquekey As String, ByVal inputsource As String, ByVal AHFT As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Holds the same seventeen-entry array as the synchronous method, followed by callback
            ' and asyncState, which are not sent to the service.
            Return Me.BeginInvoke("FATS_InputOrder_MultiCurr_AHFT", New Object() {accode, contract, m, y, exchange, buy, price, qty, ae, dealer, inputby, delta, pwd, ordertype, uniquekey, inputsource, AHFT}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFATS_InputOrder_MultiCurr_AHFT(ByVal asyncResult As System.IAsyncResult) As Long
            ' Collects the result of BeginFATS_InputOrder_MultiCurr_AHFT. Calling it twice for one
            ' IAsyncResult is not supported by the base class.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same Long conversion as the synchronous form.
            Return CType(results(0),Long)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_ReInputOrder_MultiCurr_AHFT", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_ReInputOrder_MultiCurr_AHFT(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal pwd As String, ByVal ordertype As Integer, ByVal uniquekey As String, ByVal inputsource As String, ByVal AHFT As Integer) As Long
            ' The argument list is identical to FATS_InputOrder_MultiCurr_AHFT; only the operation
            ' name differs. A signature change to one is not carried to the other automatically.
            Dim results() As Object = Me.Invoke("FATS_ReInputOrder_MultiCurr_AHFT", New Object() {accode, contract, m, y, exchange, buy, price, qty, ae, dealer, inputby, delta, pwd, ordertype, uniquekey, inputsource, AHFT})
            ' Long result converted as for the input operation.
            Return CType(results(0),Long)
        End Function
        
        '''<remarks/>
        Public Function BeginFATS_ReInputOrder_MultiCurr_AHFT(ByVal accode As String, ByVal contract As String, ByVal m As Integer, ByVal y As Integer, ByVal exchange As String, ByVal buy As Integer, ByVal price As Double, ByVal qty As Long, ByVal ae As String, ByVal dealer As Integer, ByVal inputby As String, ByVal delta As Integer, ByVal pwd As String, ByVal ordertype As Integer, ByVal uniquekey As String, ByVal inputsource As String, ByVal AHFT As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Fourth copy of the seventeen-value array. Keep it in step with the three others when
            ' parameters change.
            Return Me.BeginInvoke("FATS_ReInputOrder_MultiCurr_AHFT", New Object() {accode, contract, m, y, exchange, buy, price, qty, ae, dealer, inputby, delta, pwd, ordertype, uniquekey, inputsource, AHFT}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFATS_ReInputOrder_MultiCurr_AHFT(ByVal asyncResult As System.IAsyncResult) As Long
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Long conversion matching the synchronous form.
            Return CType(results(0),Long)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_Equity_LongOptions_MultiCurr", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_Equity_LongOptions_MultiCurr(ByVal accode As String) As Double
            ' Single accode argument, following the same pattern as FATS_Equity_LongOptions under
            ' a different operation name.
            Dim results() As Object = Me.Invoke("FATS_Equity_LongOptions_MultiCurr", New Object() {accode})
            ' Double result; Nothing becomes 0.0.
            Return CType(results(0),Double)
        End Function
        
        '''<remarks/>
        Public Function BeginFATS_Equity_LongOptions_MultiCurr(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start with the same one-element array.
            Return Me.BeginInvoke("FATS_Equity_LongOptions_MultiCurr", New Object() {accode}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFATS_Equity_LongOptions_MultiCurr(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same conversion as the synchronous path.
            Return CType(results(0),Double)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetSpan_MultiCurr_BASE_HKD", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetSpan_MultiCurr_BASE_HKD(ByVal accode As String, ByVal D As Integer) As Double
            ' accode then D, a String and an Integer. Because their types differ, swapping them
            ' would fail to compile only in the signature, not inside this array, so the array
            ' order still needs checking by eye.
            Dim results() As Object = Me.Invoke("FATS_GetSpan_MultiCurr_BASE_HKD", New Object() {accode, D})
            ' Double result converted with CType.
            Return CType(results(0),Double)
        End Function
        
        '''<remarks/>
        Public Function BeginFATS_GetSpan_MultiCurr_BASE_HKD(ByVal accode As String, ByVal D As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Repeats the accode, D order.
            Return Me.BeginInvoke("FATS_GetSpan_MultiCurr_BASE_HKD", New Object() {accode, D}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFATS_GetSpan_MultiCurr_BASE_HKD(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Double conversion identical to the synchronous method.
            Return CType(results(0),Double)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_Equity_MultiCurr", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_Equity_MultiCurr(ByVal accode As String) As Double
            ' Sends accode alone.
            Dim results() As Object = Me.Invoke("FATS_Equity_MultiCurr", New Object() {accode})
            Return CType(results(0),Double)
        End Function
        
        '''<remarks/>
        Public Function BeginFATS_Equity_MultiCurr(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous counterpart with the same argument.
            Return Me.BeginInvoke("FATS_Equity_MultiCurr", New Object() {accode}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFATS_Equity_MultiCurr(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same Double conversion.
            Return CType(results(0),Double)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetSpan_Rollorder_MultiCurr_BASE_HKD", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetSpan_Rollorder_MultiCurr_BASE_HKD(ByVal accode As String, ByVal D As Integer) As Double
            ' Same accode, D layout as FATS_GetSpan_MultiCurr_BASE_HKD under a separate operation
            ' name.
            Dim results() As Object = Me.Invoke("FATS_GetSpan_Rollorder_MultiCurr_BASE_HKD", New Object() {accode, D})
            ' Returns the converted Double, 0.0 for Nothing.
            Return CType(results(0),Double)
        End Function
        
        '''<remarks/>
        Public Function BeginFATS_GetSpan_Rollorder_MultiCurr_BASE_HKD(ByVal accode As String, ByVal D As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Repeats the two-value array for the asynchronous start.
            Return Me.BeginInvoke("FATS_GetSpan_Rollorder_MultiCurr_BASE_HKD", New Object() {accode, D}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFATS_GetSpan_Rollorder_MultiCurr_BASE_HKD(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Double conversion as in the synchronous form.
            Return CType(results(0),Double)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetAvgPrice", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetAvgPrice(ByVal accode As String, ByVal dayTrade As String) As String
            ' accode and dayTrade are both Strings. Reversing them compiles and is sent silently,
            ' so the order here must follow the signature.
            Dim results() As Object = Me.Invoke("FATS_GetAvgPrice", New Object() {accode, dayTrade})
            ' String result returned without parsing.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginFATS_GetAvgPrice(ByVal accode As String, ByVal dayTrade As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same two-String order as the synchronous method.
            Return Me.BeginInvoke("FATS_GetAvgPrice", New Object() {accode, dayTrade}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFATS_GetAvgPrice(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' String conversion as in the synchronous path.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetAllBalance_MultiCurr", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetAllBalance_MultiCurr(ByVal accode As String) As String
            ' Single accode argument.
            Dim results() As Object = Me.Invoke("FATS_GetAllBalance_MultiCurr", New Object() {accode})
            ' Returns the whole response string. Any inner structure is left for the caller to
            ' parse.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginFATS_GetAllBalance_MultiCurr(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start with the accode array.
            Return Me.BeginInvoke("FATS_GetAllBalance_MultiCurr", New Object() {accode}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFATS_GetAllBalance_MultiCurr(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same String conversion.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FATS_GetSpan1_MultiCurr", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FATS_GetSpan1_MultiCurr(ByVal accode As String) As Object
            ' Sends accode alone.
            Dim results() As Object = Me.Invoke("FATS_GetSpan1_MultiCurr", New Object() {accode})
            ' Element 0 is returned without conversion, so the caller receives whatever object the
            ' response deserialized into and must check its runtime type before use.
            Return results(0)
        End Function
        
        '''<remarks/>
        Public Function BeginFATS_GetSpan1_MultiCurr(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start with the same single argument.
            Return Me.BeginInvoke("FATS_GetSpan1_MultiCurr", New Object() {accode}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFATS_GetSpan1_MultiCurr(ByVal asyncResult As System.IAsyncResult) As Object
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Also returns the raw element, matching the synchronous form, so both paths give
            ' callers the same untyped value.
            Return results(0)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FFATS_FFWithdrawOrder_DDE", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FFATS_FFWithdrawOrder_DDE(ByVal accode As String, ByVal order_no As Integer) As Integer
            ' accode then order_no, a String and an Integer, in signature order.
            Dim results() As Object = Me.Invoke("FFATS_FFWithdrawOrder_DDE", New Object() {accode, order_no})
            ' Integer conversion. Nothing becomes 0, which cannot be told apart from a returned
            ' zero.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginFFATS_FFWithdrawOrder_DDE(ByVal accode As String, ByVal order_no As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Repeats the accode, order_no array for the asynchronous start.
            Return Me.BeginInvoke("FFATS_FFWithdrawOrder_DDE", New Object() {accode, order_no}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFFATS_FFWithdrawOrder_DDE(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same Integer conversion as the synchronous method.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FFATS_FFAllOrder", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FFATS_FFAllOrder(ByVal accode As String) As String
            ' Sends accode alone. Note the FFATS prefix in the operation name, which differs from
            ' the FATS wrappers and must be kept exactly as written.
            Dim results() As Object = Me.Invoke("FFATS_FFAllOrder", New Object() {accode})
            ' Returns the response string as is.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginFFATS_FFAllOrder(ByVal accode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start with the accode array.
            Return Me.BeginInvoke("FFATS_FFAllOrder", New Object() {accode}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFFATS_FFAllOrder(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' String conversion as in the synchronous form.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDEws/DDERM/FFATS_FFInputOrder_DDE", RequestNamespace:="http://tempuri.org/DDEws/DDERM", ResponseNamespace:="http://tempuri.org/DDEws/DDERM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FFATS_FFInputOrder_DDE(ByVal accode As String, ByVal raw_contract_code As String, ByVal y As Integer, ByVal order_type As Integer, ByVal buy As Integer, ByVal price As Double, ByVal stopprice As Double, ByVal qty As Long, ByVal pc As Integer, ByVal ae As String, ByVal dealer As Integer, ByVal Submitted_by As String) As Integer
            ' Twelve values in signature order. price and stopprice are adjacent Doubles, and y,
            ' order_type, buy, pc and dealer are Integers, so a swapped pair compiles and is sent
            ' as the wrong field. This operation has only a synchronous wrapper.
            Dim results() As Object = Me.Invoke("FFATS_FFInputOrder_DDE", New Object() {accode, raw_contract_code, y, order_type, buy, price, stopprice, qty, pc, ae, dealer, Submitted_by})
            ' Integer result converted with CType, giving 0 when element 0 is Nothing.
            Return CType(results(0),Integer)
        End Function
        
    End Class
    
End Namespace
