Imports System.IO
Imports System.Threading
Imports ExcelRT

' Runs the main program inside the test process as Main joins it: the broker stand-in on free ports
' with a fresh copy of its data, the setting EXCELRT_GUIDANCE pointed at it, and modGlobal.Main's
' work (StartProgram) for "-O <program> <user>" on a UI thread of its own. Every message box is
' answered (with Answer, or else its default button) and its text kept in Messages.
Public Module ProgramHarness
    Public Broker As BrokerFixture
    Public ReadOnly Messages As New List(Of String)
    Public Answer As DialogResult = DialogResult.None
    Private ui As Form
    Private programThread As Thread

    ' The broker stand-in that every test of the main program shares.
    Public Sub UseBroker()
        If Broker IsNot Nothing Then Exit Sub
        Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "excelrt-broker-" & Path.GetRandomFileName())).FullName
        Dim ports = BrokerFixture.FreePorts()
        Broker = New BrokerFixture(ports(0), ports(1), BrokerFixture.CopyData(dir))
        ' The program and the stand-in end with the test run (a program left running keeps it open).
        AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf EndRun
        AddHandler AppDomain.CurrentDomain.ProcessExit, AddressOf EndRun
        Environment.SetEnvironmentVariable("EXCELRT_GUIDANCE", Broker.GuidanceUrl)
        modGlobal.guidanceAddressArray = {Broker.GuidanceUrl}
        ' A fresh start: no settings or lists of an earlier run.
        For Each folder As String In {"CONFIG", "DATA"}
            If Directory.Exists(Path.Combine(Application.StartupPath, folder)) Then Directory.Delete(Path.Combine(Application.StartupPath, folder), True)
        Next
    End Sub

    ' Starts the program with these arguments (after the program's own name) and returns once its
    ' UI thread runs; the program goes on there until it ends.
    Public Sub Start(ByVal ParamArray args() As String)
        UseBroker()
        [Stop]()
        SyncLock Messages
            Messages.Clear()
        End SyncLock
        Dim ready As New ManualResetEvent(False)
        programThread = New Thread(
            Sub()
                ui = New Form()
                Dim handle As IntPtr = ui.Handle
                Dim answering As New Windows.Forms.Timer With {.Interval = 100}
                AddHandler answering.Tick, AddressOf AnswerMessageBoxes
                answering.Start()
                ready.Set()
                StartProgram((New String() {Path.Combine(Application.StartupPath, "Excel RealTime.exe")}).Concat(args).ToArray())
                answering.Stop()
            End Sub)
        programThread.SetApartmentState(ApartmentState.STA)
        programThread.IsBackground = True
        programThread.Start()
        ready.WaitOne()
    End Sub

    ' Logs in as the user of this program and goes on as a user does: the disclaimer accepted, the
    ' broker's message confirmed; returns once the main window has finished loading.
    Public Sub StartToMainWindow(Optional ByVal program As String = "SATS", Optional ByVal user As String = "USER01")
        Start("-O", program, user)
        Assert.True(WaitFor(Function() fDisclaimer IsNot Nothing AndAlso fDisclaimer.Visible), "the disclaimer is not shown: " & String.Join(" | ", Messages))
        Click(fDisclaimer, "btnAccept")
        Assert.True(WaitFor(Function() fMessage.Visible), "the broker's message is not shown")
        Click(fMessage, "btnConfirm")
        Assert.True(WaitFor(Function() fMain.Visible AndAlso Not fInitialize.Visible AndAlso DdeValue("System", "Status").EndsWith("~:~Ready"), 60), "the main window is not loaded")
    End Sub

    ' The main window of a running program, started for the first test that needs one.
    Public Sub EnsureMainWindow()
        If programThread Is Nothing OrElse Not programThread.IsAlive OrElse fMain Is Nothing OrElse Not fMain.Visible Then
            StartToMainWindow()
        End If
    End Sub

    Public ReadOnly Property Running As Boolean
        Get
            Return programThread IsNot Nothing AndAlso programThread.IsAlive
        End Get
    End Property

    ' Runs an action on the program's UI thread and waits for it.
    Public Sub OnUI(ByVal action As Action)
        ui.Invoke(action)
    End Sub

    Public Function OnUI(Of T)(ByVal f As Func(Of T)) As T
        Return CType(ui.Invoke(f), T)
    End Function

    ' Starts an action on the program's UI thread without waiting (for one that opens a modal dialog).
    Public Sub PostUI(ByVal action As Action)
        ui.BeginInvoke(action)
    End Sub

    ' The value the program keeps for a DDE item of a topic (what a linked spreadsheet gets), or
    ' Nothing where the topic is not registered.
    Public Function DdeValue(ByVal topic As String, ByVal item As String) As String
        Dim topics As Hashtable = CType(GetType(clsDC2DDE).GetField("DDEform", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(cDCr2dde), Hashtable)
        Dim server As VBDDE.DDERM = CType(topics(topic), VBDDE.DDERM)
        If server Is Nothing Then Return Nothing
        Dim kept As Hashtable = CType(GetType(VBDDE.DDERM).GetField("values", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(server), Hashtable)
        SyncLock kept
            Return CStr(kept(item))
        End SyncLock
    End Function

    ' Clicks the named control of a form, on the UI thread.
    Public Sub Click(ByVal form As Control, ByVal name As String)
        OnUI(Sub() CType(form.Controls.Find(name, True)(0), Button).PerformClick())
    End Sub

    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 30) As Boolean
        Dim until As DateTime = Now.AddSeconds(seconds)
        Do
            Try
                If condition() Then Return True
            Catch ex As NullReferenceException
            End Try
            Thread.Sleep(100)
        Loop While Now < until
        Return False
    End Function

    ' Ends a running program as a user's exit does (the main window closed and the exit confirmed,
    ' then Main's exitApplication).
    Public Sub [Stop]()
        If Not Running Then Exit Sub
        Dim previous As DialogResult = Answer
        Answer = DialogResult.Yes ' the exit confirmation
        Try
            If fMain IsNot Nothing AndAlso fMain.Visible Then
                ui.BeginInvoke(New MethodInvoker(AddressOf fMain.Close)) ' as File > Exit does
            Else
                ui.BeginInvoke(New MethodInvoker(AddressOf Application.Exit))
            End If
        Catch ex As InvalidOperationException
        End Try
        programThread.Join(30000)
        Answer = previous
    End Sub

    Private Sub EndRun(ByVal sender As Object, ByVal e As EventArgs)
        [Stop]()
        Broker.Dispose()
    End Sub

    Public Function MessagesSeen() As String
        SyncLock Messages
            Return String.Join(" | ", Messages)
        End SyncLock
    End Function

    Public Sub AnswerMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f.GetType().Name <> "MessageBoxForm" OrElse Not f.Visible Then Continue For
            Dim text As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            SyncLock Messages
                Messages.Add(CStr(text.GetValue(f)))
            End SyncLock
            If Answer <> DialogResult.None Then
                f.DialogResult = Answer
            ElseIf f.AcceptButton IsNot Nothing Then
                f.AcceptButton.PerformClick()
            Else
                f.DialogResult = DialogResult.OK
            End If
        Next
    End Sub
    ' Every value given to the items of a DDE topic, in order, from the first call on (a linked
    ' spreadsheet sees each in turn; DdeValue keeps only the last): the topic's table of kept values
    ' is swapped once for one that also records what is set.
    Public Function DdeHistory(ByVal topic As String) As DdeRecord
        Dim topics As Hashtable = CType(GetType(clsDC2DDE).GetField("DDEform", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(cDCr2dde), Hashtable)
        Dim kept As Reflection.FieldInfo = GetType(VBDDE.DDERM).GetField("values", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim server As VBDDE.DDERM = CType(topics(topic), VBDDE.DDERM)
        SyncLock server
            ' The table is copied under its own lock, which the program's updates of it take.
            Dim table As Hashtable = CType(kept.GetValue(server), Hashtable)
            If TypeOf table IsNot DdeRecord Then
                SyncLock table
                    kept.SetValue(server, New DdeRecord(table))
                End SyncLock
            End If
            Return CType(kept.GetValue(server), DdeRecord)
        End SyncLock
    End Function

    Public Class DdeRecord
        Inherits Hashtable
        Private ReadOnly seen As New List(Of KeyValuePair(Of String, String))

        Public Sub New(ByVal values As Hashtable)
            MyBase.New(values)
        End Sub

        Default Public Overrides Property Item(ByVal key As Object) As Object
            Get
                Return MyBase.Item(key)
            End Get
            Set(ByVal value As Object)
                SyncLock seen
                    seen.Add(New KeyValuePair(Of String, String)(CStr(key), CStr(value)))
                End SyncLock
                MyBase.Item(key) = value
            End Set
        End Property

        ' The values the item took, oldest first.
        Public Function ValuesOf(ByVal item As String) As List(Of String)
            SyncLock seen
                Return seen.Where(Function(kv) kv.Key = item).Select(Function(kv) kv.Value).ToList()
            End SyncLock
        End Function

        ' Every item set with its value, oldest first.
        Public Function Sequence() As List(Of KeyValuePair(Of String, String))
            SyncLock seen
                Return seen.ToList()
            End SyncLock
        End Function
    End Class
End Module
