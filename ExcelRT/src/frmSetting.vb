' Settings dialog that shows global preferences, holds edits in private fields and controls, and
' copies them back to the globals only when Save is clicked. Load fills the controls from the
' globals and positions the form over fMain's tabMain. Each edit handler enables and highlights
' Save. Save warns when a setting that needs a restart has changed, writes the values, then
' closes. Closing is cancelled so the same instance only hides and reloads, and any unsaved edits
' are lost.
Option Strict Off
Option Explicit On

Imports System.Math

''' <summary>
''' The language radio buttons switch the UI culture immediately, so they take effect even without
''' Save.
''' </summary>
Public Class frmSetting
    Inherits frmTransparentMoveResize
    Implements iSetText

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Load is also called from here after Hide, so each later Show starts from the stored global
    ''' values, not from abandoned edits.
    ''' </summary>
    Private Sub frmSetting_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try

            Me.Hide()

            If Not IsNothing(Me.Owner) Then
                Me.Owner.Show()
                Me.Owner.BringToFront()
            End If
            ' Cancelling the close keeps this instance alive so it can be shown again. Closing
            ' hides it, brings the owner back to the front and reloads the stored values.
            e.Cancel = True
            frmSetting_Load(Me, System.EventArgs.Empty)

        Catch ex As System.Exception

        End Try
    End Sub

    ''' <summary>
    ''' ResourceManager.GetString resolves each key against the current UI culture, so calling this
    ''' after setUICulture re-reads every caption in the new language; a missing key yields Nothing.
    ''' </summary>
    Public Sub setText() Implements iSetText.setText
        Dim _resourceManager As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSetting))
        btnSave.Text = _resourceManager.GetString("btnSave")
        btnCancel.Text = _resourceManager.GetString("btnCancel")
        cbxUseKMB.Text = _resourceManager.GetString("cbxUseKMB")
        grpSpreadSheet.Text = _resourceManager.GetString("grpSpreadSheet")
        grpLang.Text = _resourceManager.GetString("grpLang")
        lblDDEAppName.Text = _resourceManager.GetString("lblDDEAppName")
        lblfMinTransparentName.Text = _resourceManager.GetString("lblfMinTransparentName")
        radExcel.Text = _resourceManager.GetString("radExcel")
        radCalc.Text = _resourceManager.GetString("radCalc")
        radEng.Text = _resourceManager.GetString("radEng")
        radCht.Text = _resourceManager.GetString("radCht")
        radChs.Text = _resourceManager.GetString("radChs")
        cbxPMPSSL.Text = _resourceManager.GetString("cbxPMPSSL")
        cbxPMPCn.Text = _resourceManager.GetString("cbxPMPCN")
        lblPMPTimewait.Text = _resourceManager.GetString("lblPMPTimewait")
        lblSessionTOut.Text = _resourceManager.GetString("lblSessionTOut")

    End Sub

    '==================================for storing in register ===============================
    Private tmpfMinTransparent As Double
    ''' <summary>
    ''' These fields hold edited values between the change handlers and Save; Load overwrites them,
    ''' which is how Cancel discards edits.
    ''' </summary>
    Private tmpSpreadSheet As Integer
    Private tmpPMPTimewait As Integer
    Private tmpSessionTOut As Double
    Private Sub frmSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Half the width difference is one side border, e.g. Width 300 and ClientSize.Width 292
        ' give 4; the title height is what remains of the height difference, e.g. 230 - 200 - 2*4
        ' = 22. With Option Strict Off, an odd difference such as 7 / 2 = 3.5 is rounded to even,
        ' giving 4.
        Dim nBdWidth As Integer = (Width - ClientSize.Width) / 2
        Dim nTitleHeight As Integer = Height - ClientSize.Height - 2 * nBdWidth

        Dim nBdWidthfMain As Integer = (fMain.Width - fMain.ClientSize.Width) / 2
        Dim nTitleHeightfMain As Integer = fMain.Height - fMain.ClientSize.Height - 2 * nBdWidthfMain

        ' Places the dialog relative to fMain.tabMain, offsetting by fMain's frame and this form's
        ' own border; e.g. tabMain.Left 10, fMain.Left 100 and borders 4 and 4 give Left 118.
        Left = fMain.tabMain.Left + fMain.Left + nBdWidthfMain + nBdWidth
        Top = fMain.tabMain.Top + fMain.Top + nTitleHeightfMain + nBdWidth



        ' spreadsheet
        tmpSpreadSheet = spreadSheet
        ' min transparent
        tmpfMinTransparent = fMinTransparent

        txtDDEAppName.Text = DDE_App_Name
        ' The trackbar works in tenths, so an fMinTransparent of 85.5 becomes 855; the
        ' ValueChanged handler divides by 10 again.
        tskfMinTransparent.Value = tmpfMinTransparent * 10
        cbxUseKMB.Checked = useKMB

        If spreadSheet = 0 Then         ' excel
            radExcel.Checked = True
        ElseIf spreadSheet = 1 Then     ' star office
            radCalc.Checked = True
        End If

        If langCode = "en" Then
            radEng.Checked = True
        ElseIf langCode = "zh-CHT" Then
            radCht.Checked = True
        ElseIf langCode = "zh-CHS" Then
            radChs.Checked = True
        End If

        cbxFATSGame.Checked = TORRITO_Test_Server

        ' make it opposite
        cbxPMPSSL.Checked = Not PMP_Is_SSL

        cbxPMPCn.Checked = PMP_CN

        lblfMinTransparentValue.Text = Format(tmpfMinTransparent, "###.0")
        ' VolatileRead pairs with the VolatileWrite calls in Save, so the current value of these
        ' shared fields is read. NumericUpDown.Value throws if the value is outside the control's
        ' Minimum..Maximum.
        tmpPMPTimewait = Threading.Thread.VolatileRead(pmp_timewait)
        nudPMPTimewait.Value = tmpPMPTimewait
        tmpSessionTOut = Threading.Thread.VolatileRead(sessionLifeTime)
        nudSessionTOut.Value = tmpSessionTOut
        ' Setting the control values above raises their changed handlers, which enable Save, so it
        ' must be disabled after them.
        btnSave.Enabled = False
        btnSave.BackColor = COLOR_ICON_NOT_HIGHLIGHT

        ' Focusing triggers the GotFocus handler, which selects the whole name for easy
        ' replacement.
        txtDDEAppName.Focus()
    End Sub

    Private Sub txtDDEAppName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDDEAppName.GotFocus
        txtDDEAppName.SelectAll()
    End Sub

    Private Sub tskfMinTransparent_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tskfMinTransparent.ValueChanged
        btnSave.Enabled = True
        btnSave.BackColor = COLOR_ICON_HIGHLIGHT
        ' The label and the pending value are derived from the same tenths value, e.g. 855 shows
        ' "85.5".
        lblfMinTransparentValue.Text = Format(tskfMinTransparent.Value / 10, "##0.0")
        tmpfMinTransparent = tskfMinTransparent.Value / 10
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub radExcel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radExcel.CheckedChanged
        ' CheckedChanged fires on both the button being unchecked and the one being checked; only
        ' the checked one records its value, 0 for Excel.
        If Not radExcel.Checked Then
            Return
        End If
        btnSave.Enabled = True
        btnSave.BackColor = COLOR_ICON_HIGHLIGHT
        tmpSpreadSheet = 0
    End Sub

    Private Sub radCalc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radCalc.CheckedChanged
        ' Same guard as radExcel; 1 selects the Calc spreadsheet.
        If Not radCalc.Checked Then
            Return
        End If
        btnSave.Enabled = True
        btnSave.BackColor = COLOR_ICON_HIGHLIGHT
        tmpSpreadSheet = 1
    End Sub

    Private Sub radEng_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radEng.CheckedChanged
        ' The culture, stored code and captions change at once, without waiting for Save.
        setUICulture("en")
        langCode = "en"
        setAllText()
    End Sub

    Private Sub radCht_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radCht.CheckedChanged
        setUICulture("zh-CHT")
        langCode = "zh-CHT"
        setAllText()
    End Sub

    Private Sub radChs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radChs.CheckedChanged
        setUICulture("zh-CHS")
        langCode = "zh-CHS"
        setAllText()
    End Sub

    Private Sub txtDDEAppName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDDEAppName.TextChanged
        btnSave.Enabled = True
        btnSave.BackColor = COLOR_ICON_HIGHLIGHT
    End Sub

    ''' <summary>
    ''' Each restart-sensitive setting is compared with its global before being overwritten, so a
    ''' warning appears only when the value really changes.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' spreadsheet
        Dim _resourceManager As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSetting))



        spreadSheet = tmpSpreadSheet
        ' min transparent
        fMinTransparent = tmpfMinTransparent

        ' use kmb
        useKMB = cbxUseKMB.Checked


        ' torrito test server, atform get restart
        If Not (cbxFATSGame.Checked = TORRITO_Test_Server) Then
            Msgbox(Me, _resourceManager.GetString( _
            "warnFATSGameRestart"), _
            MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
        TORRITO_Test_Server = cbxFATSGame.Checked

        If Not (txtDDEAppName.Text.Equals(DDE_App_Name)) Then
            Msgbox(Me, _
            _resourceManager.GetString("warnRestart"), _
            MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
        DDE_App_Name = txtDDEAppName.Text

        ' pmp is ssl, restart
        If cbxPMPSSL.Checked = PMP_Is_SSL Then
            Msgbox(Me, _resourceManager.GetString("warnPMPSSLRestart"), _
            MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
        PMP_Is_SSL = Not cbxPMPSSL.Checked

        ' CN PMP
        If Not (cbxPMPCn.Checked = PMP_CN) Then
            ' The CN change reuses the SSL restart message key.
            Msgbox(Me, _resourceManager.GetString("warnPMPSSLRestart"), _
           MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
        PMP_CN = cbxPMPCn.Checked

        ' fMinTransparent is a percentage, so 85.5 becomes an Opacity of 0.855.
        fMin.Opacity = fMinTransparent / 100

        Threading.Thread.VolatileWrite(pmp_timewait, tmpPMPTimewait)
        Threading.Thread.VolatileWrite(sessionLifeTime, tmpSessionTOut)

        ' Called only after sessionLifeTime holds the new value.
        ExtendSession()

        btnSave.Enabled = False
        btnSave.BackColor = COLOR_ICON_NOT_HIGHLIGHT
        ' Save is disabled before closing; the Closing handler cancels the close, hides the form
        ' and reloads it from the just-saved globals.
        Me.Close()
    End Sub

    Private Sub cbxUseKMB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxUseKMB.CheckedChanged
        btnSave.Enabled = True
        btnSave.BackColor = COLOR_ICON_HIGHLIGHT
    End Sub

    Private Sub cbxFATSGame_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxFATSGame.CheckedChanged
        btnSave.Enabled = True
        btnSave.BackColor = COLOR_ICON_HIGHLIGHT
    End Sub

    Private Sub cbxPMPSSL_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxPMPSSL.CheckedChanged
        btnSave.Enabled = True
        btnSave.BackColor = COLOR_ICON_HIGHLIGHT
    End Sub

    Private Sub cbxPMPCn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxPMPCn.CheckedChanged
        btnSave.Enabled = True
        btnSave.BackColor = COLOR_ICON_HIGHLIGHT
    End Sub

    Private Sub nudPMPTimewait_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudPMPTimewait.ValueChanged
        btnSave.Enabled = True
        btnSave.BackColor = COLOR_ICON_HIGHLIGHT
        ' With Option Strict Off, the Decimal value is rounded to Integer, e.g. 2.5 becomes 2.
        tmpPMPTimewait = nudPMPTimewait.Value
    End Sub

    Private Sub nudSessionTOut_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudSessionTOut.ValueChanged
        btnSave.Enabled = True
        btnSave.BackColor = COLOR_ICON_HIGHLIGHT
        ' Kept pending until Save publishes it with VolatileWrite.
        tmpSessionTOut = nudSessionTOut.Value
    End Sub


End Class
