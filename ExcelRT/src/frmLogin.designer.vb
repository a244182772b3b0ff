<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
    Inherits frmTransparentMoveResize

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpLogin = New System.Windows.Forms.GroupBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnConfirm = New System.Windows.Forms.Button
        Me.chkChangePwd = New System.Windows.Forms.CheckBox
        Me.txtCfmPwd = New System.Windows.Forms.TextBox
        Me.txtNewPwd = New System.Windows.Forms.TextBox
        Me.txtPwd = New System.Windows.Forms.TextBox
        Me.txtUserID = New System.Windows.Forms.TextBox
        Me.lblCfmPwd = New System.Windows.Forms.Label
        Me.lblNewPwd = New System.Windows.Forms.Label
        Me.lblPwd = New System.Windows.Forms.Label
        Me.lblUserID = New System.Windows.Forms.Label
        Me.grpSpreadSheet = New System.Windows.Forms.GroupBox
        Me.radOpenOffice = New System.Windows.Forms.RadioButton
        Me.radExcel = New System.Windows.Forms.RadioButton
        Me.grpLanguage = New System.Windows.Forms.GroupBox
        Me.radChs = New System.Windows.Forms.RadioButton
        Me.radCht = New System.Windows.Forms.RadioButton
        Me.radEng = New System.Windows.Forms.RadioButton
        Me.grpBroker = New System.Windows.Forms.GroupBox
        Me.cbbBroker = New System.Windows.Forms.ComboBox
        Me.lblBroker = New System.Windows.Forms.Label
        Me.grpLogin.SuspendLayout()
        Me.grpSpreadSheet.SuspendLayout()
        Me.grpLanguage.SuspendLayout()
        Me.grpBroker.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpLogin
        '
        Me.grpLogin.Controls.Add(Me.btnCancel)
        Me.grpLogin.Controls.Add(Me.btnConfirm)
        Me.grpLogin.Controls.Add(Me.chkChangePwd)
        Me.grpLogin.Controls.Add(Me.txtCfmPwd)
        Me.grpLogin.Controls.Add(Me.txtNewPwd)
        Me.grpLogin.Controls.Add(Me.txtPwd)
        Me.grpLogin.Controls.Add(Me.txtUserID)
        Me.grpLogin.Controls.Add(Me.lblCfmPwd)
        Me.grpLogin.Controls.Add(Me.lblNewPwd)
        Me.grpLogin.Controls.Add(Me.lblPwd)
        Me.grpLogin.Controls.Add(Me.lblUserID)
        Me.grpLogin.Location = New System.Drawing.Point(7, 0)
        Me.grpLogin.Name = "grpLogin"
        Me.grpLogin.Size = New System.Drawing.Size(250, 210)
        Me.grpLogin.TabIndex = 0
        Me.grpLogin.TabStop = False
        Me.grpLogin.Text = "grpLogin"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancel.Location = New System.Drawing.Point(133, 168)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(104, 32)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "btnCancel"
        Me.btnCancel.Visible = False
        '
        'btnConfirm
        '
        Me.btnConfirm.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnConfirm.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnConfirm.Location = New System.Drawing.Point(13, 168)
        Me.btnConfirm.Name = "btnConfirm"
        Me.btnConfirm.Size = New System.Drawing.Size(104, 32)
        Me.btnConfirm.TabIndex = 9
        Me.btnConfirm.Text = "btnConfirm"
        Me.btnConfirm.Visible = False
        '
        'chkChangePwd
        '
        Me.chkChangePwd.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.chkChangePwd.Location = New System.Drawing.Point(8, 144)
        Me.chkChangePwd.Name = "chkChangePwd"
        Me.chkChangePwd.Size = New System.Drawing.Size(232, 24)
        Me.chkChangePwd.TabIndex = 8
        Me.chkChangePwd.Text = "chkChangePwd"
        '
        'txtCfmPwd
        '
        Me.txtCfmPwd.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.txtCfmPwd.Location = New System.Drawing.Point(112, 120)
        Me.txtCfmPwd.Name = "txtCfmPwd"
        Me.txtCfmPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtCfmPwd.Size = New System.Drawing.Size(128, 22)
        Me.txtCfmPwd.TabIndex = 7
        Me.txtCfmPwd.Text = ""
        '
        'txtNewPwd
        '
        Me.txtNewPwd.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.txtNewPwd.Location = New System.Drawing.Point(112, 88)
        Me.txtNewPwd.Name = "txtNewPwd"
        Me.txtNewPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNewPwd.Size = New System.Drawing.Size(128, 22)
        Me.txtNewPwd.TabIndex = 5
        Me.txtNewPwd.Text = ""
        '
        'txtPwd
        '
        Me.txtPwd.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.txtPwd.Location = New System.Drawing.Point(112, 56)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPwd.Size = New System.Drawing.Size(128, 22)
        Me.txtPwd.TabIndex = 3
        Me.txtPwd.Text = ""
        '
        'txtUserID
        '
        Me.txtUserID.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUserID.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.txtUserID.Location = New System.Drawing.Point(112, 24)
        Me.txtUserID.Name = "txtUserID"
        Me.txtUserID.Size = New System.Drawing.Size(128, 22)
        Me.txtUserID.TabIndex = 1
        Me.txtUserID.Text = ""
        '
        'lblCfmPwd
        '
        Me.lblCfmPwd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCfmPwd.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblCfmPwd.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCfmPwd.Location = New System.Drawing.Point(8, 120)
        Me.lblCfmPwd.Name = "lblCfmPwd"
        Me.lblCfmPwd.Size = New System.Drawing.Size(96, 22)
        Me.lblCfmPwd.TabIndex = 6
        Me.lblCfmPwd.Text = "lblCfmPwd"
        Me.lblCfmPwd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNewPwd
        '
        Me.lblNewPwd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNewPwd.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblNewPwd.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblNewPwd.Location = New System.Drawing.Point(8, 88)
        Me.lblNewPwd.Name = "lblNewPwd"
        Me.lblNewPwd.Size = New System.Drawing.Size(96, 22)
        Me.lblNewPwd.TabIndex = 4
        Me.lblNewPwd.Text = "lblNewPwd"
        Me.lblNewPwd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPwd
        '
        Me.lblPwd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPwd.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblPwd.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPwd.Location = New System.Drawing.Point(8, 56)
        Me.lblPwd.Name = "lblPwd"
        Me.lblPwd.Size = New System.Drawing.Size(96, 22)
        Me.lblPwd.TabIndex = 2
        Me.lblPwd.Text = "lblPwd"
        Me.lblPwd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUserID
        '
        Me.lblUserID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUserID.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblUserID.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblUserID.Location = New System.Drawing.Point(8, 24)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(96, 22)
        Me.lblUserID.TabIndex = 0
        Me.lblUserID.Text = "lblUserID"
        Me.lblUserID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpSpreadSheet
        '
        Me.grpSpreadSheet.BackColor = System.Drawing.Color.Azure
        Me.grpSpreadSheet.Controls.Add(Me.radOpenOffice)
        Me.grpSpreadSheet.Controls.Add(Me.radExcel)
        Me.grpSpreadSheet.Location = New System.Drawing.Point(8, 216)
        Me.grpSpreadSheet.Name = "grpSpreadSheet"
        Me.grpSpreadSheet.Size = New System.Drawing.Size(250, 48)
        Me.grpSpreadSheet.TabIndex = 1
        Me.grpSpreadSheet.TabStop = False
        Me.grpSpreadSheet.Text = "grpSpreadSheet"
        '
        'radOpenOffice
        '
        Me.radOpenOffice.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.radOpenOffice.Location = New System.Drawing.Point(134, 16)
        Me.radOpenOffice.Name = "radOpenOffice"
        Me.radOpenOffice.TabIndex = 1
        Me.radOpenOffice.Text = "radOpenOffice"
        Me.radOpenOffice.Visible = False
        '
        'radExcel
        '
        Me.radExcel.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.radExcel.Location = New System.Drawing.Point(13, 16)
        Me.radExcel.Name = "radExcel"
        Me.radExcel.TabIndex = 0
        Me.radExcel.Text = "radExcel"
        '
        'grpLanguage
        '
        Me.grpLanguage.Controls.Add(Me.radChs)
        Me.grpLanguage.Controls.Add(Me.radCht)
        Me.grpLanguage.Controls.Add(Me.radEng)
        Me.grpLanguage.Location = New System.Drawing.Point(8, 264)
        Me.grpLanguage.Name = "grpLanguage"
        Me.grpLanguage.Size = New System.Drawing.Size(250, 104)
        Me.grpLanguage.TabIndex = 2
        Me.grpLanguage.TabStop = False
        '
        'radChs
        '
        Me.radChs.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold)
        Me.radChs.Location = New System.Drawing.Point(16, 72)
        Me.radChs.Name = "radChs"
        Me.radChs.Size = New System.Drawing.Size(224, 24)
        Me.radChs.TabIndex = 2
        Me.radChs.Text = "radChs"
        '
        'radCht
        '
        Me.radCht.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold)
        Me.radCht.Location = New System.Drawing.Point(16, 44)
        Me.radCht.Name = "radCht"
        Me.radCht.Size = New System.Drawing.Size(224, 24)
        Me.radCht.TabIndex = 1
        Me.radCht.Text = "radCht"
        '
        'radEng
        '
        Me.radEng.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold)
        Me.radEng.Location = New System.Drawing.Point(16, 16)
        Me.radEng.Name = "radEng"
        Me.radEng.Size = New System.Drawing.Size(224, 24)
        Me.radEng.TabIndex = 0
        Me.radEng.Text = "radEng"
        '
        'grpBroker
        '
        Me.grpBroker.Controls.Add(Me.cbbBroker)
        Me.grpBroker.Controls.Add(Me.lblBroker)
        Me.grpBroker.Location = New System.Drawing.Point(8, 376)
        Me.grpBroker.Name = "grpBroker"
        Me.grpBroker.Size = New System.Drawing.Size(250, 48)
        Me.grpBroker.TabIndex = 3
        Me.grpBroker.TabStop = False
        Me.grpBroker.Text = "grpBroker"
        Me.grpBroker.Visible = False
        '
        'cbbBroker
        '
        Me.cbbBroker.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
        Me.cbbBroker.Location = New System.Drawing.Point(112, 16)
        Me.cbbBroker.Name = "cbbBroker"
        Me.cbbBroker.Size = New System.Drawing.Size(128, 22)
        Me.cbbBroker.TabIndex = 1
        '
        'lblBroker
        '
        Me.lblBroker.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBroker.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblBroker.Location = New System.Drawing.Point(8, 16)
        Me.lblBroker.Name = "lblBroker"
        Me.lblBroker.Size = New System.Drawing.Size(96, 22)
        Me.lblBroker.TabIndex = 0
        Me.lblBroker.Text = "lblBroker"
        Me.lblBroker.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmLogin
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 13)
        Me.ClientSize = New System.Drawing.Size(258, 424)
        Me.Controls.Add(Me.grpBroker)
        Me.Controls.Add(Me.grpLanguage)
        Me.Controls.Add(Me.grpSpreadSheet)
        Me.Controls.Add(Me.grpLogin)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmLogin"
        Me.Opacity = 0
        Me.ShowInTaskbar = False
        Me.Text = "frmLogin"
        Me.grpLogin.ResumeLayout(False)
        Me.grpSpreadSheet.ResumeLayout(False)
        Me.grpLanguage.ResumeLayout(False)
        Me.grpBroker.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpLogin As System.Windows.Forms.GroupBox
    Friend WithEvents lblCfmPwd As System.Windows.Forms.Label
    Friend WithEvents lblNewPwd As System.Windows.Forms.Label
    Friend WithEvents lblPwd As System.Windows.Forms.Label
    Friend WithEvents chkChangePwd As System.Windows.Forms.CheckBox
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents radExcel As System.Windows.Forms.RadioButton
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents txtUserID As System.Windows.Forms.TextBox
    Friend WithEvents txtCfmPwd As System.Windows.Forms.TextBox
    Friend WithEvents grpSpreadSheet As System.Windows.Forms.GroupBox
    Friend WithEvents txtNewPwd As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grpLanguage As System.Windows.Forms.GroupBox
    Friend WithEvents btnConfirm As System.Windows.Forms.Button
    Friend WithEvents radOpenOffice As System.Windows.Forms.RadioButton
    Friend WithEvents grpBroker As System.Windows.Forms.GroupBox
    Friend WithEvents radEng As System.Windows.Forms.RadioButton
    Friend WithEvents radCht As System.Windows.Forms.RadioButton
    Friend WithEvents radChs As System.Windows.Forms.RadioButton
    Friend WithEvents lblBroker As System.Windows.Forms.Label
    Friend WithEvents cbbBroker As System.Windows.Forms.ComboBox
End Class
