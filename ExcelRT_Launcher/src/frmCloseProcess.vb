''' <summary>
''' Shows the running processes returned by getProcessList for the names in processName, lets the
''' user kill the selected one by button or by confirmed double click, then reloads the list and
''' closes itself once none remain. runningProcess is the shared state: its 1-based items line up
''' with the list box rows, so each handler adds one to a row index before closeProcess looks the
''' process up.
''' </summary>
Public Class frmCloseProcess
    Inherits frmTransparentMoveResize

    Protected processName() As String = New String() {"Excel RealTime", "ExcelRT_Launcher"}
    Protected runningProcess As Collection

    Private Sub frmCloseProcess_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form stays hidden unless at least one matching process is found; otherwise it closes
        ' at once.
        Me.Hide()
        Try
            runningProcess = getProcessList(processName)
            If runningProcess.Count > 0 Then
                Me.Show()
                Call refreshProcessList()
            Else
                Me.Close()
                Exit Sub
            End If

        Catch ex As Exception

        End Try
    End Sub
    'add 'running process' to the listbox
    Private Sub refreshProcessList()
        Dim i As Integer
        Dim tempProcess As Process

        Try
            Me.lstProcess.Items.Clear()
            ' Collection items are 1-based and rows are added in item order, so row k shows item
            ' k+1.
            For i = 1 To runningProcess.Count
                tempProcess = CType(runningProcess(i), Process)
                lstProcess.Items.Add(tempProcess.ProcessName & " [" & tempProcess.StartTime.ToShortTimeString & "]")
            Next

        Catch ex As Exception

        End Try
    End Sub
    'Close the selected process
    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        Try
            If lstProcess.SelectedIndex < 0 Then
                MessageBox.Show("Select a process first", "Close Process", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                ' Row index 0 maps to collection item 1.
                Call closeProcess(lstProcess.SelectedIndex + 1)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
        ' The list is reloaded whether or not the kill worked, so a killed process drops out of
        ' the rows.
        runningProcess = getProcessList(processName)
        If runningProcess.Count = 0 Then
            Application.DoEvents()
            Me.Close()
        Else
            refreshProcessList()
        End If
    End Sub
    'close the process that double clicked
    Private Sub lstProcess_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstProcess.DoubleClick
        Try
            If lstProcess.SelectedIndex >= 0 Then
                If MessageBox.Show("Are you sure", "Close Process", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    Call closeProcess(lstProcess.SelectedIndex + 1)
                End If
            End If

        Catch ex As Exception

        End Try

        runningProcess = getProcessList(processName)
        If runningProcess.Count = 0 Then
            Application.DoEvents()
            Me.Close()
        Else
            refreshProcessList()
        End If
    End Sub
    Private Sub closeProcess(ByVal id As Integer)
        Dim targetProcess As Process
        Dim i As Integer
        Try
            targetProcess = CType(runningProcess(id), Process)
            i = 0
            targetProcess.Kill()
            ' Polls up to 200 times at 100 ms, about 20 seconds, then pauses another half second
            ' before the list is reloaded.
            While Not targetProcess.HasExited AndAlso i < 200
                Threading.Thread.Sleep(100)
                i += 1
            End While
            Threading.Thread.Sleep(500)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Close Process", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
