' Exposes entry points of the native SLCClientAPI.dll as public SLS2_ methods, most of them direct
' pass-throughs. Most calls take an integer connection ID of the kind SLS2_ConnectService returns.
' Field updates, status changes, field lists, insert responses and log lines come back from native
' code through the five delegate types. The class keeps the update and status delegates in fields
' so they stay reachable from this object while the native side may still call them.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Collections.Generic


Public Class clsSSClient
#Region "** static functions from Data Feed API **"
    ' New for SLS2

    Public Delegate Sub UpdateCallBack(ByVal conID As Integer, ByVal SvcName As String, ByVal Key As String, ByVal Fid As Short, ByVal Value As String, ByVal State As Short, ByVal Offset As Short, ByVal Flags As Integer)
    Public Delegate Sub StatusCallBack(ByVal conID As Integer, ByVal State As Integer, ByVal stateTxt As String)
    Public Delegate Sub InsertCallback(ByVal conId As Integer, ByVal key As String, ByVal fid As Short, ByVal resp As Short, ByVal seq As Long, ByVal txt As String)
    Public Delegate Sub FieldListCallBack(ByVal conID As Integer, ByVal svcName As String, ByVal key As String, ByVal listOfValues As String, ByVal separator As String, ByVal state As Integer)
    Public Delegate Sub LogCallback(ByVal msg As String)

    ''' <summary>
    ''' One update handler serves every connection; setting a new one replaces this reference.
    ''' </summary>
    Private m_UpdateCallBack As UpdateCallBack
    ''' <summary>
    ''' Holds the status handler set most recently, for any connection.
    ''' </summary>
    Private m_StatusCallBack As StatusCallBack
    ''' <summary>
    ''' Holds one status handler per connection ID; a later handler for the same ID replaces the
    ''' earlier one.
    ''' </summary>
    Private m_StatusCallBacks As New Dictionary(Of Integer, StatusCallBack)

    ''' <summary>
    ''' VB Declare without a charset marshals String parameters as ANSI strings.
    ''' </summary>
    Private Declare Function ConnectService Lib "SLCClientAPI.dll" (ByVal urlStr As String, ByVal proxySrvUrlStr As String) As Integer
    Private Declare Sub DisconnectService Lib "SLCClientAPI.dll" (ByVal conID As Integer)
    Private Declare Sub SetStatus Lib "SLCClientAPI.dll" (ByVal conID As Integer, ByVal StatusHandler As StatusCallBack)
    ''' <summary>
    ''' Takes no connection ID, so the handler is registered once for all connections.
    ''' </summary>
    Private Declare Sub SetFieldUpdateCallbackHandler Lib "SLCClientAPI.dll" (ByVal UpdateHandler As UpdateCallBack)
    Private Declare Function GetState Lib "SLCClientAPI.dll" (ByVal conID As Integer) As Integer
    Private Declare Function GetFieldList Lib "SLCClientAPI.dll" (ByVal conID As Integer, ByVal service As String, ByVal key As String, ByVal fieldListHandler As FieldListCallBack) As Boolean
    Private Declare Function MonitorField Lib "SLCClientAPI.dll" (ByVal conID As Integer, ByVal service As String, ByVal key As String, ByVal fieldId As Integer) As Integer
    Private Declare Function UnMonitorField Lib "SLCClientAPI.dll" (ByVal conID As Integer, ByVal service As String, ByVal key As String, ByVal fieldId As Short) As Integer
    ''' <summary>
    ''' FirstFid is passed by reference, so the native side receives the address of the caller's
    ''' variable rather than a copy.
    ''' </summary>
    Private Declare Function MonitorRecord Lib "SLCClientAPI.dll" (ByVal SvcId As Integer, ByVal StrSvc As String, ByVal StrKey As String, ByVal numFid As Integer, ByRef FirstFid As Integer) As Integer
    Private Declare Function UnmonitorRecord Lib "SLCClientAPI.dll" (ByVal SvcId As Integer, ByVal StrSvc As String, ByVal StrKey As String, ByVal numFid As Integer, ByRef FirstFid As Integer) As Integer
    Private Declare Function ResumeUpdate Lib "SLCClientAPI.dll" (ByVal conID As Integer, ByVal service As String, ByVal key As String) As Object
    Private Declare Function PauseUpdate Lib "SLCClientAPI.dll" (ByVal conID As Integer, ByVal service As String, ByVal key As String) As Object
    Private Declare Function GetResentRequestTime Lib "SLCClientAPI.dll" (ByVal conID As Integer) As Integer
    Private Declare Sub SetResentRequestTime Lib "SLCClientAPI.dll" (ByVal conID As Integer, ByVal retryTime As Integer)
    Private Declare Sub SetMoMerge Lib "SLCClientAPI.dll" (ByVal conID As Integer)
    Private Declare Function NoMergeRecord Lib "SLCClientAPI.dll" (ByVal conID As Integer, ByVal service As String, ByVal key As String, ByVal numFields As Integer, ByVal FirstFid As Integer) As Integer
    Private Declare Sub SetDebugMode Lib "SLCClientAPI.dll" (ByVal conID As Integer, ByVal debugMode As Boolean)
    Private Declare Function IsServiceRunning Lib "SLCClientAPI.dll" (ByVal conID As Object) As Boolean
    ''' <summary>
    ''' Long in VB is 64-bit, so seq and time are passed as 64-bit values, while fieldid is 16-bit.
    ''' </summary>
    Private Declare Function InsertFieldValue Lib "SLCClientAPI.dll" (ByVal conID As Integer, ByVal service As String, ByVal key As String, ByVal fieldid As Short, ByVal value As String, ByVal offset As Integer, ByVal seq As Long, ByVal InsertHandler As InsertCallback, ByVal time As Long) As Integer
    Private Declare Sub SetExternalLogFunction Lib "SLCClientAPI.dll" (ByVal conID As Integer, ByVal LogHandler As LogCallback)

    Public Function SLS2_ConnectService(ByVal urlStr As String, ByVal proxySrvUrlStr As String) As Integer
        SLS2_ConnectService = ConnectService(urlStr, proxySrvUrlStr)
    End Function


    Public Sub SLS2_DisconnectService(ByVal conId As Integer)
        DisconnectService(conId)
    End Sub

    Public Function SLS2_GetState(ByVal conId As Integer) As Integer
        SLS2_GetState = GetState(conId)
    End Function

    Public Sub SLS2_SetStatusCallbackHandler(ByVal conId As Integer, _
                                             ByVal StatusHandler As StatusCallBack)
        ' One status handler is kept per connection. Setting one for another connection keeps the
        ' reference to the earlier handler.
        m_StatusCallBack = StatusHandler
        m_StatusCallBacks(conId) = StatusHandler
        ' The delegate handed to native code here is the one stored in the dictionary above, so
        ' this object still references whatever the native side will call.
        SetStatus(conId, StatusHandler)
    End Sub

    Public Sub SLS2_SetFieldUpdateCallbackHandler(ByVal UpdateHandler As UpdateCallBack)
        m_UpdateCallBack = UpdateHandler
        ' Passes the stored field rather than the argument, so the delegate the native code holds
        ' is the one this object keeps.
        SetFieldUpdateCallbackHandler(m_UpdateCallBack)
    End Sub
    Public Function SLS2_MonitorField(ByVal conId As Integer, ByVal service As String, ByVal feedKey As String, ByVal fieldId As Integer) As Integer
        SLS2_MonitorField = MonitorField(conId, service, feedKey, fieldId)
    End Function
    Public Function SLS2_UnMonitorField(ByVal conId As Integer, ByVal service As String, ByVal feedKey As String, ByVal fieldId As Integer) As Integer
        ' CShort throws an OverflowException for a fieldId outside -32768 to 32767, before the
        ' native call is made.
        SLS2_UnMonitorField = UnMonitorField(conId, service, feedKey, CShort(fieldId))
    End Function

    Public Function SLS2_GetResentRequestTime(ByVal conID As Integer) As Integer
        SLS2_GetResentRequestTime = GetResentRequestTime(conID)
    End Function

    Public Sub SLS2_SetResentRequestTime(ByVal conID As Integer, ByVal retryTime As Integer)
        SetResentRequestTime(conID, retryTime)
    End Sub

    Public Function SLS2_PauseUpdate(ByVal conID As Integer, ByVal service As String, ByVal key As String) As Integer
        ' The native call returns an Object, which CInt converts; a result that cannot convert
        ' makes CInt throw.
        SLS2_PauseUpdate = CInt(PauseUpdate(conID, service, key))
    End Function

    Public Function SLS2_ResumeUpdate(ByVal conID As Integer, ByVal service As String, ByVal key As String) As Integer
        SLS2_ResumeUpdate = CInt(ResumeUpdate(conID, service, key))
    End Function

    Public Sub SLS2_SetNoMerge(ByVal conID As Integer)
        ' Forwards to SetMoMerge, whose only argument is the connection ID.
        SetMoMerge(conID)
    End Sub

    Public Sub SLS2_SetDebugMode(ByVal conID As Integer, ByVal debugMode As Boolean)
        SetDebugMode(conID, debugMode)
    End Sub

    Public Function SLS2_IsServiceRunning(ByVal conID As Integer) As Boolean
        ' The connection ID is boxed into an Object for this call.
        SLS2_IsServiceRunning = IsServiceRunning(conID)
    End Function

    Public Function SLS2_GetFieldList(ByVal conID As Integer, ByVal service As String, ByVal key As String, ByVal fieldListHandler As FieldListCallBack) As Object
        ' The Boolean from the native call is returned boxed as an Object, so callers must convert
        ' it back.
        SLS2_GetFieldList = GetFieldList(conID, service, key, fieldListHandler)
    End Function

    Public Function SLS2_MonitorRecord(ByVal conId As Integer, ByVal service As String, ByVal key As String, ByVal numFields As Integer, ByRef FirstFid As Integer) As Integer
        ' Because FirstFid is ByRef here too, the caller's variable itself is what the native side
        ' reads.
        SLS2_MonitorRecord = MonitorRecord(conId, service, key, numFields, FirstFid)
    End Function

    Public Function SLS2_UnMonitorRecord(ByVal conId As Integer, ByVal service As String, ByVal key As String, ByVal numFields As Integer, ByRef FirstFid As Integer) As Integer
        SLS2_UnMonitorRecord = UnmonitorRecord(conId, service, key, numFields, FirstFid)
    End Function

    Public Function SLS2_NoMergeRecord(ByVal conID As Integer, ByVal service As String, ByVal key As String, ByVal numFields As Integer, ByVal FirstFid As Integer) As Integer
        SLS2_NoMergeRecord = NoMergeRecord(conID, service, key, numFields, FirstFid)
    End Function

    Public Function SLS2_InsertFieldValue(ByVal conID As Integer, ByVal service As String, ByVal key As String, ByVal fieldid As Short, ByVal value As String, ByVal offset As Integer, ByVal seq As Long, ByVal InsertHandler As InsertCallback, ByVal time As Long) As Integer
        ' InsertHandler is not stored by this class, so the caller must keep that delegate
        ' referenced for as long as a response may arrive.
        SLS2_InsertFieldValue = InsertFieldValue(conID, service, key, fieldid, value, offset, seq, InsertHandler, time)
    End Function

    Public Sub SLS2_SetExternalLogFunction(ByVal conID As Integer, ByVal LogHandler As LogCallback)
        ' LogHandler is not stored here either; its lifetime is up to the caller.
        SetExternalLogFunction(conID, LogHandler)
    End Sub

#End Region


End Class
