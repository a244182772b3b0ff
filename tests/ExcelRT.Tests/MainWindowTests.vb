Imports System.Globalization
Imports System.IO
Imports System.Resources
Imports System.Text.RegularExpressions
Imports ExcelRT

' The main window's own jobs as a user meets them: language, settings, minimise and restore, the icon
' bar, the clock, a new Excel workbook (the stand-in stubs/ExcelInterop) and exit.
Public Class MainWindowTests

    ' The texts of message boxes shown since the given count of Messages.
    Private Shared Function MessagesSince(ByVal count As Integer) As List(Of String)
        ' Messages is read under a lock so the count and the copy come from the same moment.
        ' Skip(count) keeps only the texts recorded after a count taken earlier, so a test sees
        ' only the boxes its own steps raised. For example, a count of 3 with five texts recorded
        ' returns the last two.
        SyncLock Messages
            Return Messages.Skip(count).ToList()
        End SyncLock
    End Function

    ''' <summary>
    ''' Builds a resource lookup from the type and reads the key for the named culture. This lets a
    ''' test build the expected text in whatever language is current, as the clock prompt check does
    ''' with langCode.
    ''' </summary>
    Private Shared Function Text(ByVal type As Type, ByVal key As String, ByVal culture As String) As String
        Return New ResourceManager(type).GetString(key, New CultureInfo(culture))
    End Function

    <Fact>
    Public Sub Language_FromTheMenuAndFromSettings_EveryOpenFormAndTabFollows()
        EnsureMainWindow()
        ' The language in force before the test is kept so the Finally block can switch back to
        ' it. Other tests compare captions and messages with resources in the current language.
        Dim before As String = langCode
        ' Reads, on the UI thread, a menu caption, a tab page title, controls on two tabs and
        ' controls on three other forms. A single call can then show that a language change also
        ' reaches forms that are not on screen.
        Dim captions = Function() OnUI(Function() {fMain.mnuFile.Text, fMain.tpStock.Text, fMain.ctlStock.btnAdd.Text, fMain.cttorriToOptions.lblTitle.Text,
                                                   fSetting.btnSave.Text, fClock.btnClose.Text, fLogin.lblUserID.Text})
        Try
            OnUI(Sub() fMain.mnuLangENG.PerformClick())
            Assert.Equal("en", langCode)
            ' The futures tab's title carries the user ID in parentheses, so the expected text is
            ' built from FATSUserID rather than written out.
            Assert.Equal({"&File", "Stocks", "Add", "Local Futures and Options (" & FATSUserID & ")", "Save", "Close", "User ID"}, captions())

            Click(fMain, "btnSetting")
            Assert.True(WaitFor(Function() fSetting.Visible))
            ' Choosing the radio button changes langCode at once, before any Save, so the captions
            ' change while the dialog is still open.
            OnUI(Sub() fSetting.radChs.PerformClick())
            Assert.Equal("zh-CHS", langCode)
            Assert.Equal({"文件(&F)", "股票", "添加", "本地期货及期权 (" & FATSUserID & ")", "保存", "关闭", "用户编号"}, captions())
            Click(fSetting, "btnCancel")
            Assert.False(OnUI(Function() fSetting.Visible))
        Finally
            OnUI(Sub()
                     fSetting.Hide()
                     ' Switches back through the matching menu item. Any language other than en or
                     ' zh-CHS is restored through the third item.
                     If before = "en" Then fMain.mnuLangENG.PerformClick() Else If before = "zh-CHS" Then fMain.mnuLangCHS.PerformClick() Else fMain.mnuLangCHT.PerformClick()
                 End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub Settings_ShowTheValues_SaveKeepsThem_AndWarnsOfTheOnesThatNeedARestart()
        EnsureMainWindow()
        ' The stored values are kept so Finally can put them back even after a failed assertion,
        ' because later tests read these shared values.
        Dim name0 As String = DDE_App_Name, ssl0 As Boolean = CBool(PMP_Is_SSL), min0 As Double = fMinTransparent, life0 As Double = sessionLifeTime
        Try
            Click(fMain, "btnSetting")
            Assert.True(WaitFor(Function() fSetting.Visible))
            ' The slider shows ten times fMinTransparent, so a stored 85.5 shows as 855. The SSL
            ' box shows the inverse of PMP_Is_SSL, and Save stays disabled until something is
            ' edited.
            Assert.Equal({name0, CStr(min0 * 10), CStr(Not ssl0), CStr(life0), "False"},
                         OnUI(Function() {fSetting.txtDDEAppName.Text, CStr(fSetting.tskfMinTransparent.Value), CStr(fSetting.cbxPMPSSL.Checked),
                                          CStr(fSetting.nudSessionTOut.Value), CStr(fSetting.btnSave.Enabled)}))
            ' Cancel drops the edits: the form opens again on the stored values.
            OnUI(Sub() fSetting.txtDDEAppName.Text = name0 & "Y")
            Click(fSetting, "btnCancel")
            Click(fMain, "btnSetting")
            Assert.True(WaitFor(Function() fSetting.Visible))
            Assert.Equal({name0, "False"}, OnUI(Function() {fSetting.txtDDEAppName.Text, CStr(fSetting.btnSave.Enabled)}))

            OnUI(Sub()
                     fSetting.txtDDEAppName.Text = name0 & "X"
                     ' 855 on the slider is stored as 85.5 and gives the floating button an
                     ' opacity of 0.855, which is checked below to two decimal places.
                     fSetting.tskfMinTransparent.Value = 855
                     ' The box shows the inverse of the flag, so setting it to the old flag's
                     ' value makes the stored flag flip.
                     fSetting.cbxPMPSSL.Checked = ssl0
                     fSetting.nudSessionTOut.Value = 5
                 End Sub)
            ' Counted before Save so that MessagesSince returns only the warnings Save raises.
            Dim seen As Integer = Messages.Count
            Click(fSetting, "btnSave")

            ' Two warnings are expected in this order: a general restart notice, then one for the
            ' SSL change. Both are read on the UI thread in its current culture.
            Assert.Equal(OnUI(Function() {New ResourceManager(GetType(frmSetting)).GetString("warnRestart"), New ResourceManager(GetType(frmSetting)).GetString("warnPMPSSLRestart")}),
                         MessagesSince(seen))
            Assert.Equal(name0 & "X", DDE_App_Name)
            Assert.Equal(85.5, fMinTransparent)
            Assert.Equal(0.855, OnUI(Function() fMin.Opacity), 2)
            Assert.Equal(Not ssl0, CBool(PMP_Is_SSL))
            Assert.Equal(5.0, sessionLifeTime)
            Assert.False(OnUI(Function() fSetting.Visible))
        Finally
            OnUI(Sub() fSetting.Hide())
            DDE_App_Name = name0 : PMP_Is_SSL = ssl0 : fMinTransparent = min0 : sessionLifeTime = life0
        End Try
    End Sub

    <Fact>
    Public Sub Minimise_ShowsTheFloatingButton_WhichRestoresTheMainWindow()
        EnsureMainWindow()
        Click(fMain, "btnMinimize")
        Assert.Equal({True, False}, OnUI(Function() {fMin.Visible, fMain.Visible}))
        ' Opacity is a fraction while fMinTransparent is a percentage, hence the division by 100.
        Assert.Equal(fMinTransparent / 100, OnUI(Function() fMin.Opacity), 2)
        Click(fMin, "btnMaximize")
        Assert.Equal({False, True}, OnUI(Function() {fMin.Visible, fMain.Visible}))
    End Sub

    <Fact>
    Public Sub IconBar_Collapsed_GivesItsRoomToTheTabs_AndExpandedTakesItBack()
        EnsureMainWindow()
        ' The height, tab top and icon panel height are recorded first, and the collapsed sizes
        ' are derived from them. For example, 600, 80 and 50 expect 550 and 30 once the panel
        ' collapses.
        Dim size0 As Integer() = OnUI(Function() {fMain.Height, fMain.tabMain.Top, fMain.pnlIconList.Height})
        OnUI(Sub() fMain.cplIconList.PanelState = Salamander.Windows.Forms.PanelState.Collapsed)
        ' hideIconPanel holds 1 while the panel is collapsed and 0 while it is expanded. Exit
        ' writes this value to SETTING.CFG.
        Assert.Equal(1, hideIconPanel)
        Assert.Equal({size0(0) - size0(2), size0(1) - size0(2)}, OnUI(Function() {fMain.Height, fMain.tabMain.Top}))
        OnUI(Sub() fMain.cplIconList.PanelState = Salamander.Windows.Forms.PanelState.Expanded)
        Assert.Equal(0, hideIconPanel)
        Assert.Equal({size0(0), size0(1)}, OnUI(Function() {fMain.Height, fMain.tabMain.Top}))
    End Sub

    ' The broker's clock runs offset seconds ahead; a difference is put to the user, whose Yes has the
    ' program set the PC clock (this machine has no kernel32: synSystemTime logs the failure and shows
    ' no clock window); otherwise the clock window follows.
    <Theory>
    <InlineData(0, DialogResult.Yes)>
    <InlineData(3600, DialogResult.No)>
    <InlineData(3600, DialogResult.Yes)>
    Public Sub Clock_ServerTimeDiffers_PromptsToSetThePCClock_ThenShowsTheClock(ByVal offset As Integer, ByVal answer As DialogResult)
        EnsureMainWindow()
        ' The broker reads its clockoffset line from settings.txt. The original text is kept and
        ' written back in Finally.
        Dim settings As String = Path.Combine(Broker.DataDir, "settings.txt")
        Dim settings0 As String = File.ReadAllText(settings)
        Dim log As String = Path.Combine(Application.StartupPath, "Log", "Error_" & Today.DayOfWeek.ToString() & ".log")
        ' Counts the lines in today's error log that name synSystemTime. The log's file name
        ' carries the weekday, and a missing file counts as zero attempts.
        Dim setTries As Func(Of Integer) = Function() If(File.Exists(log), File.ReadAllLines(log).Count(Function(l) l.Contains("frmMain - synSystemTime")), 0)
        Dim tries0 As Integer = setTries()
        ' The PC clock is set only when the times differ and the answer is Yes. In that case the
        ' clock window stays hidden and the log gains one line.
        Dim sets As Boolean = offset <> 0 AndAlso answer = DialogResult.Yes
        ' With (?m), ^ and $ match at each line, so the clockoffset line is replaced wherever it
        ' sits in the file.
        File.WriteAllText(settings, Regex.Replace(settings0, "(?m)^clockoffset=.*$", "clockoffset=" & offset))
        ' Answer is the reply given to the next question box. It is cleared in Finally so that
        ' later questions are not answered by it.
        ProgramHarness.Answer = answer
        Try
            Dim seen As Integer = Messages.Count
            ' The broker's time comes in whole seconds: asked for just after a second begins, the
            ' one clock is not seen a second ahead of itself.
            Threading.Thread.Sleep(1000 - Date.UtcNow.Millisecond)
            Click(fMain, "btnClock")
            Assert.Equal(Not sets, OnUI(Function() fClock.Visible))
            Dim prompts As List(Of String) = MessagesSince(seen)
            If offset = 0 Then
                Assert.Empty(prompts)
            Else
                Dim prompt As String = Assert.Single(prompts)
                ' The expected prompt is the first resource text, then the difference in seconds
                ' with an optional minus sign, then "s ! ", the second resource text and " ?". The
                ' number is captured for the range check.
                Dim m As Match = Regex.Match(prompt, "^" & Regex.Escape(Text(GetType(frmMain), "txtSynTime1", langCode)) & "(-?\d+)s ! " & Regex.Escape(Text(GetType(frmMain), "txtSynTime2", langCode)) & " \?$")
                Assert.True(m.Success, prompt)
                ' The difference is shown with the opposite sign to the offset. An offset of 3600
                ' reads as -3600, or -3599 when the two readings straddle a second.
                Assert.InRange(CInt(m.Groups(1).Value), -offset, -offset + 1)
            End If
            Assert.Equal(If(sets, 1, 0), setTries() - tries0)
            ' The clock window's time, parsed from its fixed format, must lie within one second
            ' ahead of now and three seconds behind it.
            If Not sets Then Assert.InRange((Now - Date.ParseExact(OnUI(Function() fClock.lblTime.Text), "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)).TotalSeconds, -1, 3)
        Finally
            File.WriteAllText(settings, settings0)
            ProgramHarness.Answer = DialogResult.None
            OnUI(Sub() fClock.Hide())
        End Try
    End Sub

    <Fact>
    Public Sub NewExcel_OpensABlankWorkbookInExcel()
        EnsureMainWindow()
        Dim seen As Integer = Messages.Count
        Click(fMain, "btnNewExcel")
        ' The new workbook appears as its own visible form. LastOrDefault takes the most recently
        ' opened one with the expected caption prefix.
        Dim excel As Form = OnUI(Function() Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso f.Text.StartsWith("Cyrirel Securities DDE Server")))
        Assert.NotNull(excel)
        Assert.Empty(MessagesSince(seen))
        OnUI(Sub() excel.Close())
    End Sub

    ' No to the exit confirmation, from File > Exit or from closing the floating button, keeps the
    ' program and its main window.
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub Exit_AnsweredNo_KeepsTheProgramRunning(ByVal fromFloatingButton As Boolean)
        EnsureMainWindow()
        Dim seen As Integer = Messages.Count
        ProgramHarness.Answer = DialogResult.No
        Try
            If fromFloatingButton Then
                Click(fMain, "btnMinimize")
                ' Closing the floating button raises the same exit question as File > Exit.
                OnUI(Sub() fMin.Close())
            Else
                OnUI(Sub() fMain.mnuExit.PerformClick())
            End If
            ' Exactly one message is expected, the exit confirmation from the language resources,
            ' whichever way the exit was asked for.
            Assert.Equal({OnUI(Function() New ResourceManager("ExcelRT.resLanguage", GetType(frmMain).Assembly).GetString("lexitConfirmation"))}, MessagesSince(seen))
            Assert.True(Running)
            ' After No, the main window is shown and the floating button hidden, even in the case
            ' where minimising had hidden the main window.
            Assert.Equal({True, False}, OnUI(Function() {fMain.Visible, fMin.Visible}))
        Finally
            ProgramHarness.Answer = DialogResult.None
        End Try
    End Sub

    ' Exit confirmed: the settings (the language, the icon bar, the dialog's values) and the grid layout
    ' go to CONFIG; the web service logs the user out and the feeds are released; the
    ' next start logs in again and comes back as it was left.
    <Fact>
    Public Sub Exit_SavesSettingsAndLayout_LogsOut_ReleasesFeeds_AndTheNextStartReadsThemBack()
        EnsureMainWindow()
        ' listed0 records whether 00005 was already in the stock list, so that Finally removes it
        ' only if this test added it.
        Dim lang0 As String = langCode, min0 As Double = fMinTransparent, life0 As Double = sessionLifeTime, listed0 As Boolean = defineListStock.Contains("00005")
        Try
            OnUI(Sub()
                     fMain.ctlStock.txtStkCode.Text = "00005" ' a code, so a feed is open
                     fMain.ctlStock.btnAdd.PerformClick()
                     ' The width 91 is checked in the saved layout below, where it appears as the
                     ' fifth ~:~ field.
                     fMain.ctlStock.fgdStock.Cols(1).Width = 91
                     fMain.mnuLangCHS.PerformClick()
                     fMain.cplIconList.PanelState = Salamander.Windows.Forms.PanelState.Collapsed
                 End Sub)
            Click(fMain, "btnSetting")
            OnUI(Sub()
                     ' 700 on the slider is stored as 70, the value SETTING.CFG should then hold.
                     fSetting.tskfMinTransparent.Value = 700
                     fSetting.nudSessionTOut.Value = 3
                 End Sub)
            Click(fSetting, "btnSave")
            ' The broker's output lines are counted first, so the check below looks only at what
            ' the exit caused.
            Dim output0 As Integer = Broker.Output.Count

            ' Stop confirms the exit, so the shutdown runs: the settings and layout files are
            ' written, the user is logged out and the feeds are closed.
            [Stop]()

            Assert.False(Running)
            Dim config As String = Path.Combine(Application.StartupPath, "CONFIG")
            ' Subset allows the file to hold other settings, as long as these four lines are among
            ' them.
            Assert.Subset(New HashSet(Of String)(File.ReadAllLines(Path.Combine(config, "SETTING.CFG"))),
                          New HashSet(Of String)({"langCode=zh-CHS", "fMinTransparent=70", "hideIconPanel=1", "SESSION_LIFE_TIME=3"}))
            Dim layout As String = Assert.Single(File.ReadAllLines(Path.Combine(config, "C1FGLAYOUT.CFG")))
            ' The layout is one line of fields split by ~:~, and index 4 holds column 1's width.
            Assert.Equal("91", Split(layout, "~:~")(4))
            ' The log-out and the feed close arrive asynchronously, so the test waits up to ten
            ' seconds for them. On failure, the broker's new output is shown.
            Assert.True(WaitFor(Function() Broker.Output.Skip(output0).Any(Function(l) l.StartsWith("SOAP LogOut")) AndAlso
                                           Broker.Output.Skip(output0).Any(Function(l) l.StartsWith("BrokerServer: feed connection") AndAlso l.EndsWith(" closed")), 10),
                        String.Join(vbLf, Broker.Output.Skip(output0)))

            ' A fresh start and login reads the saved files back.
            StartToMainWindow()

            Assert.Equal({"zh-CHS", "70", "3", "1"}, {langCode, CStr(fMinTransparent), CStr(sessionLifeTime), CStr(hideIconPanel)})
            Assert.Equal({"Collapsed", "添加", "91"},
                         OnUI(Function() {fMain.cplIconList.PanelState.ToString(), fMain.ctlStock.btnAdd.Text, CStr(fMain.ctlStock.fgdStock.Cols(1).Width)}))
        Finally
            fMinTransparent = min0 : sessionLifeTime = life0
            ' Only a running program has windows to reset. If the restart failed, only the shared
            ' values above are restored.
            If Running Then
                OnUI(Sub()
                         fMain.cplIconList.PanelState = Salamander.Windows.Forms.PanelState.Expanded
                         If Not listed0 Then fMain.UnmonitorByCode("00005", frmMain.ProductType.STOCK)
                         If lang0 = "en" Then fMain.mnuLangENG.PerformClick() Else If lang0 = "zh-CHS" Then fMain.mnuLangCHS.PerformClick() Else fMain.mnuLangCHT.PerformClick()
                     End Sub)
            End If
        End Try
    End Sub
End Class
