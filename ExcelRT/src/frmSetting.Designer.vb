Partial Class frmSetting
	Inherits frmTransparentMoveResize

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	Friend WithEvents pnlUserSetting As System.Windows.Forms.Panel
	Friend WithEvents txtDDEAppName As System.Windows.Forms.TextBox
	Friend WithEvents tskfMinTransparent As System.Windows.Forms.TrackBar
	Friend WithEvents cbxUseKMB As System.Windows.Forms.CheckBox
	Friend WithEvents btnSave As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents lblfMinTransparentValue As System.Windows.Forms.Label
	Friend WithEvents lblDDEAppName As System.Windows.Forms.Label
	Friend WithEvents lblfMinTransparentName As System.Windows.Forms.Label
	Friend WithEvents grpLang As System.Windows.Forms.GroupBox
	Friend WithEvents radEng As System.Windows.Forms.RadioButton
	Friend WithEvents radCht As System.Windows.Forms.RadioButton
	Friend WithEvents radChs As System.Windows.Forms.RadioButton
	Friend WithEvents grpSpreadSheet As System.Windows.Forms.GroupBox
	Friend WithEvents radExcel As System.Windows.Forms.RadioButton
	Friend WithEvents cbxFATSGame As System.Windows.Forms.CheckBox
	Friend WithEvents radCalc As System.Windows.Forms.RadioButton
	Friend WithEvents cbxPMPSSL As System.Windows.Forms.CheckBox
	Friend WithEvents cbxPMPCn As System.Windows.Forms.CheckBox
	Friend WithEvents nudPMPTimewait As System.Windows.Forms.NumericUpDown
	Friend WithEvents lblPMPTimewait As System.Windows.Forms.Label
	Friend WithEvents nudSessionTOut As System.Windows.Forms.NumericUpDown
	Friend WithEvents lblSessionTOut As System.Windows.Forms.Label

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.pnlUserSetting = New System.Windows.Forms.Panel
		Me.lblPMPTimewait = New System.Windows.Forms.Label
		Me.nudPMPTimewait = New System.Windows.Forms.NumericUpDown
		Me.cbxPMPCn = New System.Windows.Forms.CheckBox
		Me.cbxPMPSSL = New System.Windows.Forms.CheckBox
		Me.cbxFATSGame = New System.Windows.Forms.CheckBox
		Me.grpSpreadSheet = New System.Windows.Forms.GroupBox
		Me.radCalc = New System.Windows.Forms.RadioButton
		Me.radExcel = New System.Windows.Forms.RadioButton
		Me.grpLang = New System.Windows.Forms.GroupBox
		Me.radChs = New System.Windows.Forms.RadioButton
		Me.radCht = New System.Windows.Forms.RadioButton
		Me.radEng = New System.Windows.Forms.RadioButton
		Me.lblfMinTransparentName = New System.Windows.Forms.Label
		Me.lblDDEAppName = New System.Windows.Forms.Label
		Me.btnCancel = New System.Windows.Forms.Button
		Me.btnSave = New System.Windows.Forms.Button
		Me.lblfMinTransparentValue = New System.Windows.Forms.Label
		Me.cbxUseKMB = New System.Windows.Forms.CheckBox
		Me.tskfMinTransparent = New System.Windows.Forms.TrackBar
		Me.txtDDEAppName = New System.Windows.Forms.TextBox
		Me.nudSessionTOut = New System.Windows.Forms.NumericUpDown
		Me.lblSessionTOut = New System.Windows.Forms.Label
		Me.pnlUserSetting.SuspendLayout()
		CType(Me.nudPMPTimewait, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.grpSpreadSheet.SuspendLayout()
		Me.grpLang.SuspendLayout()
		CType(Me.tskfMinTransparent, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.nudSessionTOut, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'pnlUserSetting
		'
		Me.pnlUserSetting.BackColor = System.Drawing.SystemColors.ControlLightLight
		Me.pnlUserSetting.Controls.Add(Me.lblSessionTOut)
		Me.pnlUserSetting.Controls.Add(Me.nudSessionTOut)
		Me.pnlUserSetting.Controls.Add(Me.lblPMPTimewait)
		Me.pnlUserSetting.Controls.Add(Me.nudPMPTimewait)
		Me.pnlUserSetting.Controls.Add(Me.cbxPMPCn)
		Me.pnlUserSetting.Controls.Add(Me.cbxPMPSSL)
		Me.pnlUserSetting.Controls.Add(Me.cbxFATSGame)
		Me.pnlUserSetting.Controls.Add(Me.grpSpreadSheet)
		Me.pnlUserSetting.Controls.Add(Me.grpLang)
		Me.pnlUserSetting.Controls.Add(Me.lblfMinTransparentName)
		Me.pnlUserSetting.Controls.Add(Me.lblDDEAppName)
		Me.pnlUserSetting.Controls.Add(Me.btnCancel)
		Me.pnlUserSetting.Controls.Add(Me.btnSave)
		Me.pnlUserSetting.Controls.Add(Me.lblfMinTransparentValue)
		Me.pnlUserSetting.Controls.Add(Me.cbxUseKMB)
		Me.pnlUserSetting.Controls.Add(Me.tskfMinTransparent)
		Me.pnlUserSetting.Controls.Add(Me.txtDDEAppName)
		Me.pnlUserSetting.Location = New System.Drawing.Point(7, 7)
		Me.pnlUserSetting.Name = "pnlUserSetting"
		Me.pnlUserSetting.Size = New System.Drawing.Size(336, 361)
		Me.pnlUserSetting.TabIndex = 0
		'
		'lblPMPTimewait
		'
		Me.lblPMPTimewait.Location = New System.Drawing.Point(24, 264)
		Me.lblPMPTimewait.Name = "lblPMPTimewait"
		Me.lblPMPTimewait.Size = New System.Drawing.Size(104, 40)
		Me.lblPMPTimewait.TabIndex = 16
		Me.lblPMPTimewait.Text = "lblPMPTimewait"
		'
		'nudPMPTimewait
		'
		Me.nudPMPTimewait.Increment = New Decimal(New Integer() {50, 0, 0, 0})
		Me.nudPMPTimewait.Location = New System.Drawing.Point(128, 264)
		Me.nudPMPTimewait.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
		Me.nudPMPTimewait.Minimum = New Decimal(New Integer() {200, 0, 0, 0})
		Me.nudPMPTimewait.Name = "nudPMPTimewait"
		Me.nudPMPTimewait.ReadOnly = True
		Me.nudPMPTimewait.Size = New System.Drawing.Size(48, 20)
		Me.nudPMPTimewait.TabIndex = 15
		Me.nudPMPTimewait.Value = New Decimal(New Integer() {200, 0, 0, 0})
		'
		'cbxPMPCn
		'
		Me.cbxPMPCn.Location = New System.Drawing.Point(240, 216)
		Me.cbxPMPCn.Name = "cbxPMPCn"
		Me.cbxPMPCn.Size = New System.Drawing.Size(88, 40)
		Me.cbxPMPCn.TabIndex = 12
		Me.cbxPMPCn.Text = "CN PMP"
		'
		'cbxPMPSSL
		'
		Me.cbxPMPSSL.Location = New System.Drawing.Point(168, 224)
		Me.cbxPMPSSL.Name = "cbxPMPSSL"
		Me.cbxPMPSSL.Size = New System.Drawing.Size(64, 24)
		Me.cbxPMPSSL.TabIndex = 11
		Me.cbxPMPSSL.Text = "80 Port"
		'
		'cbxFATSGame
		'
		Me.cbxFATSGame.BackColor = System.Drawing.Color.DarkOrange
		Me.cbxFATSGame.Font = New System.Drawing.Font("Verdana", 8.0!)
		Me.cbxFATSGame.Location = New System.Drawing.Point(16, 224)
		Me.cbxFATSGame.Name = "cbxFATSGame"
		Me.cbxFATSGame.Size = New System.Drawing.Size(136, 24)
		Me.cbxFATSGame.TabIndex = 10
		Me.cbxFATSGame.Text = "FATS Game Server"
		'
		'grpSpreadSheet
		'
		Me.grpSpreadSheet.BackColor = System.Drawing.Color.DarkSeaGreen
		Me.grpSpreadSheet.Controls.Add(Me.radCalc)
		Me.grpSpreadSheet.Controls.Add(Me.radExcel)
		Me.grpSpreadSheet.Location = New System.Drawing.Point(16, 144)
		Me.grpSpreadSheet.Name = "grpSpreadSheet"
		Me.grpSpreadSheet.Size = New System.Drawing.Size(168, 72)
		Me.grpSpreadSheet.TabIndex = 6
		Me.grpSpreadSheet.TabStop = False
		Me.grpSpreadSheet.Text = "grpSpreadSheet"
		'
		'radCalc
		'
		Me.radCalc.BackColor = System.Drawing.Color.DarkSeaGreen
		Me.radCalc.Font = New System.Drawing.Font("Verdana", 8.0!)
		Me.radCalc.Location = New System.Drawing.Point(8, 40)
		Me.radCalc.Name = "radCalc"
		Me.radCalc.Size = New System.Drawing.Size(152, 24)
		Me.radCalc.TabIndex = 1
		Me.radCalc.Text = "radCalc"
		'
		'radExcel
		'
		Me.radExcel.Location = New System.Drawing.Point(8, 16)
		Me.radExcel.Name = "radExcel"
		Me.radExcel.Size = New System.Drawing.Size(152, 24)
		Me.radExcel.TabIndex = 0
		Me.radExcel.Text = "radExcel"
		'
		'grpLang
		'
		Me.grpLang.BackColor = System.Drawing.Color.Lavender
		Me.grpLang.Controls.Add(Me.radChs)
		Me.grpLang.Controls.Add(Me.radCht)
		Me.grpLang.Controls.Add(Me.radEng)
		Me.grpLang.Location = New System.Drawing.Point(192, 120)
		Me.grpLang.Name = "grpLang"
		Me.grpLang.Size = New System.Drawing.Size(128, 96)
		Me.grpLang.TabIndex = 7
		Me.grpLang.TabStop = False
		Me.grpLang.Text = "grpLang"
		'
		'radChs
		'
		Me.radChs.Location = New System.Drawing.Point(8, 64)
		Me.radChs.Name = "radChs"
		Me.radChs.Size = New System.Drawing.Size(112, 24)
		Me.radChs.TabIndex = 2
		Me.radChs.Text = "radChs"
		'
		'radCht
		'
		Me.radCht.Location = New System.Drawing.Point(8, 40)
		Me.radCht.Name = "radCht"
		Me.radCht.Size = New System.Drawing.Size(112, 24)
		Me.radCht.TabIndex = 1
		Me.radCht.Text = "radCht"
		'
		'radEng
		'
		Me.radEng.Location = New System.Drawing.Point(8, 16)
		Me.radEng.Name = "radEng"
		Me.radEng.Size = New System.Drawing.Size(112, 24)
		Me.radEng.TabIndex = 0
		Me.radEng.Text = "radEng"
		'
		'lblfMinTransparentName
		'
		Me.lblfMinTransparentName.Location = New System.Drawing.Point(16, 40)
		Me.lblfMinTransparentName.Name = "lblfMinTransparentName"
		Me.lblfMinTransparentName.Size = New System.Drawing.Size(144, 23)
		Me.lblfMinTransparentName.TabIndex = 2
		Me.lblfMinTransparentName.Text = "lblfMinTransparentName"
		Me.lblfMinTransparentName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblDDEAppName
		'
		Me.lblDDEAppName.Location = New System.Drawing.Point(16, 9)
		Me.lblDDEAppName.Name = "lblDDEAppName"
		Me.lblDDEAppName.Size = New System.Drawing.Size(144, 23)
		Me.lblDDEAppName.TabIndex = 0
		Me.lblDDEAppName.Text = "lblDDEAppName"
		Me.lblDDEAppName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'btnCancel
		'
		Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Location = New System.Drawing.Point(192, 320)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(80, 32)
		Me.btnCancel.TabIndex = 9
		Me.btnCancel.Text = "btnCancel"
		'
		'btnSave
		'
		Me.btnSave.BackColor = System.Drawing.SystemColors.InactiveCaptionText
		Me.btnSave.Location = New System.Drawing.Point(64, 320)
		Me.btnSave.Name = "btnSave"
		Me.btnSave.Size = New System.Drawing.Size(80, 32)
		Me.btnSave.TabIndex = 8
		Me.btnSave.Text = "btnSave"
		'
		'lblfMinTransparentValue
		'
		Me.lblfMinTransparentValue.Location = New System.Drawing.Point(264, 40)
		Me.lblfMinTransparentValue.Name = "lblfMinTransparentValue"
		Me.lblfMinTransparentValue.Size = New System.Drawing.Size(56, 23)
		Me.lblfMinTransparentValue.TabIndex = 3
		Me.lblfMinTransparentValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'cbxUseKMB
		'
		Me.cbxUseKMB.Location = New System.Drawing.Point(16, 112)
		Me.cbxUseKMB.Name = "cbxUseKMB"
		Me.cbxUseKMB.Size = New System.Drawing.Size(168, 24)
		Me.cbxUseKMB.TabIndex = 5
		Me.cbxUseKMB.Text = "cbxUseKMB"
		'
		'tskfMinTransparent
		'
		Me.tskfMinTransparent.BackColor = System.Drawing.Color.LemonChiffon
		Me.tskfMinTransparent.Location = New System.Drawing.Point(8, 64)
		Me.tskfMinTransparent.Maximum = 1000
		Me.tskfMinTransparent.Name = "tskfMinTransparent"
		Me.tskfMinTransparent.Size = New System.Drawing.Size(312, 45)
		Me.tskfMinTransparent.TabIndex = 4
		Me.tskfMinTransparent.TickFrequency = 50
		'
		'txtDDEAppName
		'
		Me.txtDDEAppName.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
		Me.txtDDEAppName.Location = New System.Drawing.Point(168, 9)
		Me.txtDDEAppName.Name = "txtDDEAppName"
		Me.txtDDEAppName.Size = New System.Drawing.Size(152, 22)
		Me.txtDDEAppName.TabIndex = 1
		Me.txtDDEAppName.Text = ""
		'
		'nudSessionTOut
		'
		Me.nudSessionTOut.Increment = New Decimal(New Integer() {2, 0, 0, 0})
		Me.nudSessionTOut.Location = New System.Drawing.Point(288, 264)
		Me.nudSessionTOut.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
		Me.nudSessionTOut.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
		Me.nudSessionTOut.Name = "nudSessionTOut"
		Me.nudSessionTOut.ReadOnly = True
		Me.nudSessionTOut.Size = New System.Drawing.Size(40, 20)
		Me.nudSessionTOut.TabIndex = 17
		Me.nudSessionTOut.Value = New Decimal(New Integer() {2, 0, 0, 0})
		'
		'lblSessionTOut
		'
		Me.lblSessionTOut.Location = New System.Drawing.Point(200, 264)
		Me.lblSessionTOut.Name = "lblSessionTOut"
		Me.lblSessionTOut.Size = New System.Drawing.Size(80, 40)
		Me.lblSessionTOut.TabIndex = 18
		Me.lblSessionTOut.Text = "lblSessionTOut"
		'
		'frmSetting
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 13)
		Me.ClientSize = New System.Drawing.Size(350, 374)
		Me.Controls.Add(Me.pnlUserSetting)
		Me.Name = "frmSetting"
		Me.Text = "frmSetting"
		Me.pnlUserSetting.ResumeLayout(False)
		CType(Me.nudPMPTimewait, System.ComponentModel.ISupportInitialize).EndInit()
		Me.grpSpreadSheet.ResumeLayout(False)
		Me.grpLang.ResumeLayout(False)
		CType(Me.tskfMinTransparent, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.nudSessionTOut, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
End Class
