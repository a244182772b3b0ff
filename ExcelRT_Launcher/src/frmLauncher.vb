Imports System.Threading
Imports System.Net
Imports System.Web.Services
Imports System.IO
Imports System.Security.Permissions
Imports System.Security.Cryptography

Partial Public Class frmLauncher
    Inherits frmTransparentMoveResize

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Executable that Load checks for and startProcess launches. Both resolve it against
    ''' Application.StartupPath.
    ''' </summary>
    Protected programExe As String = "Excel RealTime.exe"
    ''' <summary>
    ''' Names handed to getProcessList, which skips the current process. So another launcher and a
    ''' running main program are both found here.
    ''' </summary>
    Protected processName() As String = {"Excel RealTime", "ExcelRT_Launcher"}
    Protected programLatestVersion As String
    ''' <summary>
    ''' startProcess checks this after downloadFiles, rather than the Boolean that downloadFiles
    ''' returns, to decide whether runFiles runs.
    ''' </summary>
    Protected programUpdated As Boolean = True

    ''' <summary>
    ''' Runs on a pool thread started from Load. Each change goes through Invoke because Opacity
    ''' must be set on the UI thread. Opacity steps 0.0, 0.1 … 1.0 with 100 ms pauses, so the
    ''' fade-in takes about one second.
    ''' </summary>
    Private Sub increasingOpacity()
        Me.Invoke(New setOpacityDelegate(AddressOf setOpacity), New Object() {0.0})
        For i As Integer = 0 To 9
            Me.Invoke(New setOpacityDelegate(AddressOf setOpacity), New Object() {(i + 1) / 10})
            Thread.Sleep(100)
        Next i
    End Sub
    Private Sub setOpacity(ByVal value As Double)
        Me.Opacity = value
    End Sub
    Private Sub frmLauncher_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim opacityDelegate As New _increasingOpacity(AddressOf increasingOpacity)
        Try
            Dim objRegKey As Microsoft.Win32.RegistryKey
            Try
                ' Opening HKLM for writing needs administrator rights. Any failure here is
                ' swallowed, so the launcher goes on without the App Paths entry.
                objRegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\Excel RealTime.exe", True)
                If objRegKey Is Nothing Then
                    objRegKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\Excel RealTime.exe")
                End If
                objRegKey.SetValue("Path", Application.StartupPath)
                objRegKey.Close()
            Catch ex As Exception
            End Try
            ' Kept in the module so startProcess can forward the arguments to the main program.
            ' Element 0 is the launcher's own path and is skipped there.
            refArgs = Environment.GetCommandLineArgs
            Dim procList As Collection = getProcessList(processName)
            Dim n As Integer
            ' A matching process counts as the live instance only when its ID equals the ID
            ' recorded in the registry under its own name. In that case the launcher warns and
            ' closes. Every other match is treated as a leftover and killed.
            While procList.Count > 0
                n = 0
                For i As Integer = 1 To procList.Count
                    Dim p As Process = CType(procList.Item(i), Process)
                    If getProcessIDFromRegistry(p.ProcessName) = p.Id Then
                        MessageBox.Show("Excel RealTime is already running!", "Excel RealTime", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Me.Close()
                        Exit Sub
                    End If
                    Try
                        p.Kill()
                    Catch ex As Exception
                    End Try
                    ' Each process gets up to 1 s, then 500 ms polls. The counter n is reset only
                    ' per outer pass, so all processes in one pass share 20 polls, about 10 s in
                    ' total.
                    p.WaitForExit(1000)
                    While p.HasExited = False AndAlso n < 20
                        Thread.Sleep(500)
                        n += 1
                    End While
                Next i
                ' If a process outlived the poll budget, rescanning stops instead of looping
                ' forever. Otherwise the list is rebuilt to catch processes that started in the
                ' meantime.
                If n >= 20 Then
                    Exit While
                End If
                procList = getProcessList(processName)
            End While
            If IO.File.Exists(Application.StartupPath & "\" & programExe) = False Then
                MessageBox.Show(programExe & " is missing!", "Excel RealTime")
                Me.Close()
            End If
            pbTask.Maximum = 100
            pbTask.Minimum = 0
            lblStatus.Text = "-"
            ' hasAvailableScreen also picks useScreen, which CenterScreen reads, so this check
            ' must come first.
            If hasAvailableScreen() = False Then
                MessageBox.Show("We recommend you to use this software on a screen with 1024 * 768 or higher resolution to acheive the best layout.", "Excel RealTime", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            ' Me.Left and Me.Top are properties passed ByRef, so VB copies the computed values
            ' back and the form is moved.
            CenterScreen(Me.Left, Me.Top, Me.Width, Me.Height)
            Me.Opacity = 1
            ' BeginInvoke on the delegate runs increasingOpacity on a thread-pool thread, so Load
            ' returns without waiting for the fade.
            opacityDelegate.BeginInvoke(Nothing, Nothing)
        Catch ex As Exception
            MessageBox.Show("Error in initializing launcher")
            MessageBox.Show(ex.ToString)
        End Try

    End Sub
    Private Sub frmLauncher_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Activated
        ' Activated fires every time the form regains focus. This static flag makes the work below
        ' happen on the first activation only.
        Static once As Boolean
        Try
            If once = False Then
                Dim thisProcess As Process = Process.GetCurrentProcess
                Try
                    ' Records the launcher's ID so that another launcher's Load finds it through
                    ' getProcessIDFromRegistry and treats it as the running instance.
                    writeProcessIDToRegistry("ExcelRT_Launcher", thisProcess.Id)
                Catch ex As Exception
                End Try
                Application.DoEvents()
                once = True
                Dim t As New Thread(AddressOf startProcess)
                ' A background thread does not keep the process alive. All of its UI updates go
                ' through Invoke.
                t.IsBackground = True
                t.Start()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Whatever happens (an update, no update, a web-service failure via Exit Sub, or an
    ''' exception), the Finally block launches the main program and closes the launcher.
    ''' </summary>
    Protected Sub startProcess()
        Try
            initGuidanceParameter()
            If iniWebService() = False Then
                MessageBox.Show("Error in loading webservice!")
                Exit Sub
            End If
            ' Each version check fills the modUpdate file arrays as a side effect, so
            ' downloadFiles and runFiles act on the list from the check that returned True. When
            ' the program itself needs updating, the language check is not made.
            If isUpdateRequired() Then
                downloadFiles()
                If programUpdated Then
                    Me.Invoke(New updateCurrentProgressDelegate(AddressOf updateCurrentProgress), New Object() {"Post Processing.."})
                    runFiles()
                End If
            ElseIf isLangDLLUpdateRequired() Then
                downloadFiles()
                If programUpdated Then
                    Me.Invoke(New updateCurrentProgressDelegate(AddressOf updateCurrentProgress), New Object() {"Post Processing.."})
                    runFiles()
                End If
            Else
                ' No update is needed, so the bar is filled to 100%.
                Me.Invoke(New updateStatusBarDelegate(AddressOf updateStatusBar), New Object() {1})
            End If
        Catch ex As Exception

        Finally
            Dim arguments As String = ""
            ' Rebuilds the command line: arguments containing spaces are re-quoted and the
            ' trailing space is trimmed. For example {launcher, "a b", "c"} becomes "a b" in
            ' quotes followed by c.
            If refArgs.Length > 1 Then
                For i As Integer = 1 To refArgs.Length - 1
                    arguments &= If(refArgs(i).Contains(" "), """" & refArgs(i) & """", refArgs(i)) & " "
                Next i
                arguments = arguments.Substring(0, arguments.Length - 1)
            End If
            Dim p As New Process
            Dim s As New ProcessStartInfo(Application.StartupPath & "\" & programExe, arguments)
            p.StartInfo = s
            s.WindowStyle = ProcessWindowStyle.Normal
            p.Start()
            ' Gives the new process time to create its window. MainWindowHandle is zero until a
            ' main window exists.
            Threading.Thread.Sleep(200)
            Dim longH As IntPtr = p.MainWindowHandle
            Call SetForegroundWindow(longH.ToInt32)
            ' Close must run on the UI thread, so it is marshalled with Invoke.
            Me.Invoke(New MethodInvoker(AddressOf Me.Close))
        End Try
    End Sub
    Private Sub updateCurrentProgress(ByVal currentProgress As String)
        lblStatus.Text = currentProgress
    End Sub
    ''' <summary>
    ''' Maps a fraction in 0..1 onto the bar, clamping values outside that range. For example 0.37
    ''' on a 0..100 bar gives 37. Errors from setting Value are ignored.
    ''' </summary>
    Private Sub updateStatusBar(ByVal progress As Double)
        Try
            If progress > 1 Then
                pbTask.Value = pbTask.Maximum
            ElseIf progress < 0 Then
                pbTask.Value = pbTask.Minimum
            Else
                pbTask.Value = CInt(progress * (pbTask.Maximum - pbTask.Minimum))
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Starts one connector thread per guidance address. Each sleeps 500 ms plus its penalty, then
    ''' fetches; the first to read a line records its address. The shared flags are reset after the
    ''' threads are built but before any starts, so no connector can record an address before the
    ''' reset.
    ''' </summary>
    Public Sub initGuidanceParameter()
        Dim guidanceAddressThread(guidanceAddressArray.Length - 1) As Thread
        Dim whArray(guidanceAddressArray.Length - 1) As Threading.AutoResetEvent
        For i As Integer = 0 To guidanceAddressArray.Length - 1
            whArray(i) = New Threading.AutoResetEvent(False)
            Dim gC As New clsGuidanceConnector
            gC.wh = whArray(i)
            gC.address = guidanceAddressArray(i)
            gC.delay = guidanceAddressDelayPenaltyArray(i)
            guidanceAddressThread(i) = New Thread(AddressOf gC.connect)
        Next i
        clsGuidanceConnector.addressIsSet = False
        clsGuidanceConnector.successGuidanceAddress = ""
        Try
            For i As Integer = 0 To guidanceAddressArray.Length - 1
                guidanceAddressThread(i).Start()
            Next i
            ' WaitAny returns the index of the first signalled event, or 258
            ' (WaitHandle.WaitTimeout) after 20 s. Connectors also signal when they fail, so a
            ' quick failure ends the wait early. The 500 ms sleep gives a succeeding connector a
            ' little more time. Whenever no connector recorded an address, the first configured
            ' address is used.
            Dim n As Integer = System.Threading.WaitHandle.WaitAny(whArray, 20000, True)
            System.Threading.Thread.Sleep(500)
            If n = 258 Then
                clsGuidanceConnector.addressIsSet = True
                clsGuidanceConnector.successGuidanceAddress = guidanceAddressArray(0)
            Else
                If clsGuidanceConnector.addressIsSet = False Then
                    clsGuidanceConnector.addressIsSet = True
                    clsGuidanceConnector.successGuidanceAddress = guidanceAddressArray(0)
                End If
            End If

        Catch ex As Exception
            clsGuidanceConnector.addressIsSet = True
            clsGuidanceConnector.successGuidanceAddress = guidanceAddressArray(0)
        End Try
        Dim count As Integer = 0
        Dim aRequest As New WebClient
        Dim aStream As Stream = Nothing
        Try
            aStream = aRequest.OpenRead(clsGuidanceConnector.successGuidanceAddress)
            Dim sr As New StreamReader(aStream)
            Dim sMessage As String = sr.ReadLine
            sMessage = sMessage.Replace("~:~", Chr(4))
            Dim sArray() As String
            sArray = sMessage.Split(Chr(4))
            If sArray.Length >= 2 Then
                SOAPAddress.Item(sArray(0)) = sArray(1)
            End If
            userLocation = sr.ReadLine()
            sMessage = sr.ReadLine()
            BlockedUser = Split(sMessage, "~:~")
            sr.Close()
            sr = Nothing
        Catch ex As WebException
            ' On any failure to read the guidance reply, the DDES entry falls back to the same
            ' endpoint as DDEStestingWS.
            SOAPAddress.Item("DDES") = "https://dde.example/DDEws/DDERM.asmx"
        Catch ex As Exception
            SOAPAddress.Item("DDES") = "https://dde.example/DDEws/DDERM.asmx"
        Finally
            If aStream IsNot Nothing Then aStream.Close()
            aRequest.Dispose()
        End Try


    End Sub
    ''' <summary>
    ''' Builds the SOAP proxy with a new cookie container, which is also stored in the module-wide
    ''' aCookie. The URL comes from SOAPAddress("DDES") unless isTesting is set. Any exception makes
    ''' it return False.
    ''' </summary>
    Public Function iniWebService() As Boolean
        Try
            ' LoadConIme is set to 0 during setup, and the Finally block sets it to 1 whatever its
            ' earlier value was.
            Using consoleKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Console", True)
                consoleKey.SetValue("LoadConIme", 0)
            End Using
            DDESws = New DDESWebServ.DDERM
            ServicePointManager.SecurityProtocol = &HC0
            aCookie = New CookieContainer
            DDESws.CookieContainer = aCookie
            If isTesting Then
                DDESws.Url = "https://dde.example/DDEws/DDERM.asmx"
            Else
                DDESws.Url = CType(SOAPAddress("DDES"), String)
            End If
            ' The protocol chosen above is replaced by another one when the URL starts with
            ' "https", compared case-insensitively.
            If Strings.Left(DDESws.Url, 5).ToLower = "https" Then
                ServicePointManager.SecurityProtocol = &HC00
            End If
            Return True

        Catch ex As Exception
            Return False
        Finally
            Using consoleKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Console", True)
                consoleKey.SetValue("LoadConIme", 1)
            End Using
        End Try
    End Function
    ''' <summary>
    ''' Streams each file into a staging file, "&lt;name&gt;.update" or "[dir]&lt;name&gt;.update",
    ''' relative to the working directory. Only when every file passes the size check are the
    ''' staging files moved into place; otherwise all of them are deleted. The return value is True
    ''' only in the first case.
    ''' </summary>
    Public Function downloadFiles() As Boolean
        Try
            ' The buffer holds 1026 bytes, but each read asks for at most 1024.
            Dim w As Byte() = New Byte(1025) {}
            Dim x As Integer
            downloadFiles = True
            For n As Integer = 0 To filesDownloadPath.Length - 1
                Dim j As HttpWebRequest = DirectCast(WebRequest.Create(filesDownloadPath(n)), HttpWebRequest)
                Dim k As HttpWebResponse = DirectCast(j.GetResponse, HttpWebResponse)
                Dim s As Integer = CInt(k.ContentLength)
                filesSize(n) = s
                ' Progress updates are throttled to about every 1% of the size. For example with s
                ' = 50,000, count is 500, so the bar updates after x passes 0, 500, 1000 and so
                ' on. BeginInvoke keeps the download from waiting on the UI.
                Dim count As Integer = CInt(s / 100)
                Dim next_count As Integer = 0
                If s = 0 Then
                    MessageBox.Show("Error in connecting! No file exists in server!")
                    downloadFiles = False
                End If
                Dim num_bytes As Integer = 1024
                x = 0
                Dim bw As BinaryWriter = Nothing
                Dim reader As BinaryReader = Nothing
                Try
                    If filesDirectory(n) = "" Then
                        bw = New BinaryWriter(New FileStream(filesName(n) & ".update", FileMode.Create, FileAccess.Write, FileShare.None))
                    Else
                        bw = New BinaryWriter(New FileStream("[" & filesDirectory(n) & "]" & filesName(n) & ".update", FileMode.Create, FileAccess.Write, FileShare.None))
                    End If
                    reader = New BinaryReader(k.GetResponseStream)
                    Me.Invoke(New updateStatusBarDelegate(AddressOf updateStatusBar), New Object() {0})
                    Me.Invoke(New updateCurrentProgressDelegate(AddressOf updateCurrentProgress), New Object() {"Downloading " & filesName(n)})
                    Dim y As Integer = reader.Read(w, 0, num_bytes)
                    x += y
                    While y > 0
                        bw.Write(w, 0, y)
                        bw.Flush()
                        y = reader.Read(w, 0, num_bytes)
                        x += y
                        If x > next_count * count Then
                            Me.BeginInvoke(New updateStatusBarDelegate(AddressOf updateStatusBar), New Object() {CDbl(x / s * 1)})
                            next_count += 1
                        End If
                    End While
                    bw.Flush()
                Finally
                    If bw IsNot Nothing Then bw.Close()
                    If reader IsNot Nothing Then reader.Close()
                    k.Close()
                End Try
                bw = Nothing
                reader = Nothing
                k = Nothing
                If filesDirectory(n) = "" Then
                    Dim updateFile As New FileInfo(filesName(n) & ".update")
                    ' A file is accepted if its length matches either the response's
                    ' Content-Length or the size the server listed in the version info.
                    If updateFile.Length <> filesSize(n) AndAlso updateFile.Length <> filesSizeFromServer(n) Then
                        downloadFiles = False
                    End If
                Else
                    Dim updateFile As New FileInfo("[" & filesDirectory(n) & "]" & filesName(n) & ".update")
                    If updateFile.Length <> filesSize(n) AndAlso updateFile.Length <> filesSizeFromServer(n) Then
                        downloadFiles = False
                    End If
                End If
            Next n
            ' The commit step deletes any existing target, creating the directory when needed,
            ' then moves the staging file. For example directory "en" and name "Excel
            ' RealTime.resources.dll" move "[en]Excel RealTime.resources.dll.update" to "en\Excel
            ' RealTime.resources.dll".
            If downloadFiles Then
                For i As Integer = 0 To filesName.Length - 1
                    If filesDirectory(i) = "" Then
                        If File.Exists(filesName(i) & ".update") Then
                            If File.Exists(filesName(i)) Then
                                File.Delete(filesName(i))
                            End If
                            Dim updateFile As New FileInfo(filesName(i) & ".update")
                            File.Move(filesName(i) & ".update", filesName(i))
                        End If

                    Else
                        If File.Exists("[" & filesDirectory(i) & "]" & filesName(i) & ".update") Then
                            If Directory.Exists(filesDirectory(i)) = False Then
                                Directory.CreateDirectory(filesDirectory(i))
                            End If
                            If File.Exists(filesDirectory(i) & "\" & filesName(i)) Then
                                File.Delete(filesDirectory(i) & "\" & filesName(i))
                            End If
                            Dim updateFile As New FileInfo("[" & filesDirectory(i) & "]" & filesName(i) & ".update")
                            File.Move("[" & filesDirectory(i) & "]" & filesName(i) & ".update", filesDirectory(i) & "\" & filesName(i))
                        End If
                    End If
                Next i
            Else
                For i As Integer = 0 To filesName.Length - 1
                    If filesDirectory(i) = "" Then
                        If File.Exists(filesName(i) & ".update") Then
                            File.Delete(filesName(i) & ".update")
                        End If
                    Else
                        If File.Exists("[" & filesDirectory(i) & "]" & filesName(i) & ".update") Then
                            File.Delete("[" & filesDirectory(i) & "]" & filesName(i) & ".update")
                        End If
                    End If
                Next i
            End If
        Catch ex As Exception
            ' On any exception the result is False, and each staging file is deleted on a
            ' best-effort basis, ignoring individual delete errors.
            downloadFiles = False
            For i As Integer = 0 To filesName.Length - 1
                Try
                    If filesDirectory(i) = "" Then
                        File.Delete(filesName(i) & ".update")
                    Else
                        File.Delete("[" & filesDirectory(i) & "]" & filesName(i) & ".update")
                    End If
                Catch
                End Try
            Next i
        Finally
        End Try
    End Function
    Private Delegate Sub _increasingOpacity()
    Private Delegate Sub updateCurrentProgressDelegate(ByVal currentProgress As String)
    Private Delegate Sub updateStatusBarDelegate(ByVal progress As Double)
    Private Delegate Sub setOpacityDelegate(ByVal value As Double)
    Private Sub frmLauncher_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Closed
        Try
            Dim thisProcess As Process = Process.GetCurrentProcess
            Try
                ' Writing -1 means a later launcher will not match this process's ID as the
                ' running instance.
                writeProcessIDToRegistry("ExcelRT_Launcher", -1)
            Catch ex As Exception
            End Try
            If IsNothing(DDESws) = False Then
                DDESws.Dispose()
                DDESws = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show("Error in closing launcher, web service URL!")
        End Try
    End Sub
    ''' <summary>
    ''' Centres the form in useScreen's working area, or puts it at 0,0 when no screen was chosen.
    ''' For example a 1920×1040 area at the origin and a 400×200 form give left 760, top 420.
    ''' </summary>
    Public Sub CenterScreen(ByRef left As Integer, ByRef top As Integer, ByVal width As Integer, ByVal height As Integer)
        If IsNothing(useScreen) Then
            left = 0
            top = 0
        Else
            left = ((useScreen.WorkingArea.Width - width) / 2) + useScreen.WorkingArea.Left
            top = ((useScreen.WorkingArea.Height - height) / 2) + useScreen.WorkingArea.Top
        End If
    End Sub
    ''' <summary>
    ''' The first screen whose full bounds, not its working area, are at least 1024×752 becomes
    ''' useScreen.
    ''' </summary>
    Public Function hasAvailableScreen() As Boolean
        For Each s As Screen In Screen.AllScreens
            If s.Bounds.Height >= 752 AndAlso s.Bounds.Width >= 1024 Then
                useScreen = s
                Return True
            End If
        Next
        Return False
    End Function
End Class
