Imports System.Resources
Imports System.Reflection
Imports System.Threading
Public Class frmLogin
    Inherits frmTransparentMoveResize
    Implements iSetText

    Public Sub setText() Implements iSetText.setText
        Dim rm As New ResourceManager(GetType(frmLogin))
        Me.grpLogin.Text = rm.GetString("grpLogin")
        Me.grpSpreadSheet.Text = rm.GetString("grpSpreadSheet")
        Me.grpBroker.Text = rm.GetString("grpBroker")
        Me.lblUserID.Text = rm.GetString("lblUserID")
        Me.lblPwd.Text = rm.GetString("lblPwd")
        Me.lblNewPwd.Text = rm.GetString("lblNewPwd")
        Me.lblCfmPwd.Text = rm.GetString("lblCfmPwd")
        Me.lblBroker.Text = rm.GetString("lblBroker")
        Me.chkChangePwd.Text = rm.GetString("chkChangePwd")
        Me.btnConfirm.Text = rm.GetString("btnConfirm")
        Me.btnCancel.Text = rm.GetString("btnCancel")
        Me.radExcel.Text = rm.GetString("radExcel")
        Me.radOpenOffice.Text = rm.GetString("radOpenOffice")
        Me.radEng.Text = rm.GetString("radEng")
        Me.radCht.Text = rm.GetString("radCht")
        Me.radChs.Text = rm.GetString("radChs")
    End Sub

    ''' <summary>
    ''' Returns True only when both entries are identical and at least six characters long; for
    ''' example "abc123" twice passes, while "abc12" twice fails on length.
    ''' </summary>
    Private Function isValidNewPwds(ByVal newPwd1 As String, ByVal newPwd2 As String) As Boolean
        Return (newPwd1.Equals(newPwd2)) And (newPwd1.Length >= 6) AndAlso newPwd1.Equals(newPwd2)
    End Function

    ''' <summary>
    ''' Restores the saved language and spreadsheet choice, prepares the form, and then starts a
    ''' login attempt straight away without waiting for the user.
    ''' </summary>
    Private Sub frmLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set Language
        If langCode = "en" Then
            ' Setting Checked fires the matching language handler only if the state actually
            ' changes, so a radio button that is already selected does not reapply the culture.
            Me.radEng.Checked = True
        ElseIf langCode = "zh-CHT" Then
            Me.radCht.Checked = True
        ElseIf langCode = "zh-CHS" Then
            Me.radChs.Checked = True
        End If

        ' CenterScreen receives the form's current position and size.
        Call CenterScreen(Me.Left, Me.Top, Me.Width, Me.Height)

        ' Value 0 selects Excel and 1 selects OpenOffice; with any other value neither radio
        ' button is checked and the value is left as it was.
        If spreadSheet = 0 Then
            Me.radExcel.Checked = True
        ElseIf spreadSheet = 1 Then
            Me.radOpenOffice.Checked = True
        End If

        ' Initialize form
        Me.lblNewPwd.Hide()
        ' The new and confirm password fields stay hidden until chkChangePwd is ticked.
        Me.txtNewPwd.Hide()
        Me.lblCfmPwd.Hide()
        Me.txtCfmPwd.Hide()

        Me.radExcel.BackColor = COLOR_EXCEL
        Me.radOpenOffice.BackColor = COLOR_OPENOFFICE

        ' Focus starts on the user ID so a manual retry can be typed at once.
        Me.txtUserID.Select()

        ' Auto login
        btnConfirm_Click(sender, e)
    End Sub

    Private Sub radEng_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radEng.CheckedChanged
        ' The culture is switched before setAllText runs, and langCode is stored in shared state
        ' so frmLogin_Load can reselect this button next time.
        setUICulture("en")
        langCode = "en"
        setAllText()
    End Sub

    Private Sub radCht_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radCht.CheckedChanged
        setUICulture("zh-CHT")
        langCode = "zh-CHT"
        setAllText()
    End Sub

    Private Sub radChs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radChs.CheckedChanged
        setUICulture("zh-CHS")
        langCode = "zh-CHS"
        setAllText()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both for the button being checked and for the one being unchecked; the
    ''' guard lets only the newly selected button write the setting.
    ''' </summary>
    Private Sub radExcel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radExcel.CheckedChanged
        If Not Me.radExcel.Checked Then Exit Sub
        Me.grpSpreadSheet.BackColor = COLOR_EXCEL
        ' Set settings
        spreadSheet = 0
    End Sub

    Private Sub radOpenOffice_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radOpenOffice.CheckedChanged
        If Not Me.radOpenOffice.Checked Then Exit Sub
        Me.grpSpreadSheet.BackColor = COLOR_OPENOFFICE
        ' Set settings
        spreadSheet = 1
    End Sub

    ''' <summary>
    ''' Enter moves the user from the ID field to the password field.
    ''' </summary>
    Private Sub txtUserID_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserID.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.txtPwd.Focus()
        End If
    End Sub

    Private Sub txtUserID_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUserID.KeyPress
        Try
            ' Marking Return as handled keeps the character from reaching the text box's default
            ' processing. The same pattern is repeated for every text box on the form.
            If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then e.Handled = True
        Catch ex As Exception
            ' ignore the exception
        End Try
    End Sub

    Private Sub txtUserID_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserID.GotFocus
        ' Selecting all on focus means typing replaces the previous entry instead of appending to
        ' it.
        Me.txtUserID.SelectAll()
    End Sub

    Private Sub txtPwd_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPwd.KeyPress
        Try
            If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then e.Handled = True
        Catch ex As Exception
            ' ignore the exception
        End Try
    End Sub

    Private Sub txtPwd_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPwd.KeyUp
        If e.KeyCode = Keys.Enter Then
        End If
    End Sub

    Private Sub txtPwd_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPwd.GotFocus
        Me.txtPwd.SelectAll()
    End Sub

    Private Sub txtNewPwd_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNewPwd.KeyPress
        Try
            If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then e.Handled = True
        Catch ex As Exception
            ' ignore the exception
        End Try
    End Sub

    ''' <summary>
    ''' Enter moves the user from the new password field to the confirmation field.
    ''' </summary>
    Private Sub txtNewPwd_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNewPwd.KeyUp
        If e.KeyCode = Keys.Enter Then
            Me.txtCfmPwd.Focus()
        End If
    End Sub

    Private Sub txtNewPwd_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNewPwd.GotFocus
        Me.txtNewPwd.SelectAll()
    End Sub

    Private Sub txtCfmPwd_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCfmPwd.KeyPress
        Try
            If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then e.Handled = True
        Catch ex As Exception
            ' ignore the exception
        End Try
    End Sub

    Private Sub txtCfmPwd_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCfmPwd.KeyUp
        If e.KeyCode = Keys.Enter Then
        End If
    End Sub

    Private Sub txtCfmPwd_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCfmPwd.GotFocus
        Me.txtCfmPwd.SelectAll()
    End Sub

    Private Sub chkChangePwd_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkChangePwd.CheckedChanged
        ' The new password fields are cleared every time the box is ticked. Unticking only hides
        ' them and keeps their text.
        If Me.chkChangePwd.Checked Then
            Me.lblNewPwd.Show()
            Me.txtNewPwd.Show()
            Me.txtNewPwd.Text = ""

            Me.lblCfmPwd.Show()
            Me.txtCfmPwd.Show()
            Me.txtCfmPwd.Text = ""
        Else
            Me.lblNewPwd.Hide()
            Me.txtNewPwd.Hide()

            Me.lblCfmPwd.Hide()
            Me.txtCfmPwd.Hide()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancelling ends the whole application, not just this form.
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Puts the form back into a state ready for manual entry: it re-enables the controls that
    ''' btnConfirm_Click disabled, clears every text field and focuses the user ID.
    ''' </summary>
    Private Sub resetForm()
        SetEnable(True)
        txtNewPwd.Text = ""
        txtCfmPwd.Text = ""

        txtPwd.Text = ""
        txtUserID.Text = ""

        txtUserID.Focus()
        txtUserID.Select()
    End Sub

    ''' <summary>
    ''' Locks or unlocks every input at once, so the user cannot edit fields or click again while
    ''' server calls are running.
    ''' </summary>
    Private Sub SetEnable(ByVal enable As Boolean)
        Me.txtUserID.Enabled = enable
        Me.txtPwd.Enabled = enable
        Me.txtNewPwd.Enabled = enable
        Me.txtCfmPwd.Enabled = enable
        Me.cbbBroker.Enabled = enable

        Me.chkChangePwd.Enabled = enable

        Me.btnConfirm.Enabled = enable
        Me.btnCancel.Enabled = enable

        Me.radExcel.Enabled = enable
        Me.radOpenOffice.Enabled = enable
        Me.radEng.Enabled = enable
        Me.radCht.Enabled = enable
        Me.radChs.Enabled = enable
    End Sub

    Private Sub frmLogin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.TextChanged
        ' Whenever the caption changes while the form is shown, focus is pulled back to the form.
        If Me.Visible = True Then Me.Focus()
    End Sub

    Private Sub frmLogin_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' Errors while taking focus are swallowed so that showing or hiding the form cannot stop
        ' the program.
        Try
            If Me.Visible = True Then
                Me.Focus()
                Me.Select()
            End If
        Catch ex As Exception
            ' Do not stop the program if error 
        End Try
    End Sub

    Private Sub cbbBroker_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbbBroker.SelectionChangeCommitted
        Try
            ' The committed broker is stored in shared state, and the DDESws endpoint is then
            ' pointed at either the testing address or the configured DDES address.
            brokerID = Me.cbbBroker.SelectedItem

            If isTesting Then
                DDESws.Url = "https://dde.broker.example/DDEws/DDERM.asmx"
            Else
                DDESws.Url = SOAPAddress("DDES")
            End If
        Catch ex As Exception
            ' The log entry includes the endpoint URL so the address that failed can be seen.
            writeError("cbbBroker_SelectionChangeCommitted - " & ex.Message & vbNewLine & DDESws.Url, False)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the account, rejects blocked users, and then either changes the password or
    ''' performs the login. Every rejection path ends the application, while an exception returns
    ''' the form to manual entry.
    ''' </summary>
    Private Sub btnConfirm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConfirm.Click
        Try
            ' Messages come from the shared resLanguage resources rather than from this form's own
            ' resources.
            Dim rm As New ResourceManager("ExcelRT.resLanguage", Assembly.GetExecutingAssembly())

            ' On the test server the reference ID is used as the account as it stands; otherwise
            ' the service maps refUserID and refProgram to an account name.
            If TORRITO_Test_Server Then
                userID = refUserID
            Else
                userID = DDESws.GetDDEAccount2(refUserID, refProgram)
            End If

            ' IDs beginning with DEMO, in any letter case, always keep the reference ID as the
            ' account, overriding what the service returned.
            If refUserID.ToUpper.StartsWith("DEMO") Then
                userID = refUserID
            End If

            ' An empty account means no account exists for this user, so the program stops.
            If userID = "" Then
                Msgbox(Nothing, rm.GetString("lNotOpenAcct"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                Application.Exit()
                Exit Sub
            End If

            For i As Integer = 0 To BlockedUser.Length - 1
                ' Empty entries are skipped because StartsWith("") is True for every string and
                ' would block everyone.
                If BlockedUser(i) <> "" Then
                    If userID.StartsWith(BlockedUser(i)) Then
                        Msgbox(Nothing, rm.GetString("luserBlocked"), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Application.Exit()
                        Exit Sub
                    End If
                End If
            Next

            ' From here on the form stays disabled unless resetForm runs.
            SetEnable(False)

            If Me.chkChangePwd.Checked Then
                If isValidNewPwds(Me.txtNewPwd.Text, Me.txtCfmPwd.Text) Then
                    ' The password change uses the typed user ID, not the resolved userID.
                    If DDESws.ChangePwd(Me.txtUserID.Text, Me.txtPwd.Text, Me.txtNewPwd.Text) Then
                        Msgbox(Me, rm.GetString("lpasswordChanged"), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    Else
                        Msgbox(Me, rm.GetString("lpasswordChangeFailed"), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    End If
                Else
                    Msgbox(Me, rm.GetString("lnewPwdNotMatch"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                End If

                ' Whatever the outcome of the change, the form is cleared and re-enabled for a
                ' fresh login.
                resetForm()
            Else
                machineName = System.Environment.MachineName
                ' The service returns either a numeric user type or a letter code, and the two are
                ' told apart below.
                Dim loginResult As String = DDESws.CheckLoginNoPwd(userID, machineName)

                Dim broker_cust As String = Trim(userID)
                ' A trimmed ID of exactly five characters, "CT" followed by three digits, marks
                ' the location as "Q"; for example "CT123" qualifies, but "CT12A" and "CT1234" do
                ' not.
                If broker_cust.Length = 5 Then
                    If broker_cust.Substring(0, 2) = "CT" And IsNumeric(broker_cust.Substring(2, 3)) Then
                        userLocation = "Q"
                    End If
                End If

                ' Location "H" has no role restriction. Location "I" rejects types 0 and 3. Every
                ' other location, including "Q", rejects only type 0.
                If IsNumeric(loginResult) Then
                    If userLocation <> "H" Then
                        If userLocation = "I" Then
                            If CDbl(loginResult) = 0 Then 'SUPERVISOR 
                                Msgbox(Nothing, "Supervisor is not allowed to access via internet.", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                                Application.Exit()
                                Exit Sub
                            ElseIf CDbl(loginResult) = 3 Then 'DEALER 
                                Msgbox(Nothing, "Dealer is not allowed to access via internet.", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                                Application.Exit()
                                Exit Sub
                            End If
                        Else
                            If CDbl(loginResult) = 0 Then 'SUPERVISOR 
                                Msgbox(Nothing, "Supervisor is not allowed to access in branch.", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                                Application.Exit()
                                Exit Sub
                            End If
                        End If
                    End If

                    ' Only a permitted numeric result reaches this point, and it is stored as the
                    ' user type for the rest of the session.
                    DDESuserType = CInt(loginResult)

                    ' The running product version is reported to the service for this account.
                    DDESws.UpdateVersion(userID, Application.ProductVersion)

                    Me.Hide()

                    ' VolatileWrite publishes the expiry to other threads; a sessionLifeTime of 8
                    ' gives an expiry eight hours from now. The expiry is set before the heartbeat
                    ' timer starts so that the timer never reads an unset value.
                    Thread.VolatileWrite(sessionExpTime, DateTime.Now.AddHours(sessionLifeTime))
                    tmrHeartbeat.Start()

                    ' After a successful login, control passes to the disclaimer form while this
                    ' form stays hidden.
                    fDisclaimer.Show()
                    fDisclaimer.Focus()
                Else
                    ' The codes F, X and S each show their own message and end the application.
                    If loginResult.Equals("F") Then
                        Msgbox(Nothing, rm.GetString("linvalidPassword"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        Application.Exit()
                    ElseIf loginResult.Equals("X") Then
                        Msgbox(Nothing, rm.GetString("lmultipleLogin"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        Application.Exit()
                    ElseIf loginResult.Equals("S") Then
                        Msgbox(Nothing, rm.GetString("laccountSuspend"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        Application.Exit()
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception, including one from the automatic attempt made on load, is logged and
            ' the form is reset so the user can log in manually.
            writeError("frmLogin:btnConfirm_Click - " & ex.Message, False)
            Msgbox(Me, "Error occur, please refer to the Error Log", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            resetForm()
        End Try
    End Sub

End Class
