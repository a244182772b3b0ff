Partial Class frmLFContractSearch
    Inherits frmTransparentMoveResize

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtDisplay = New System.Windows.Forms.TextBox()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.pnlType = New System.Windows.Forms.Panel()
        Me.radOptions = New System.Windows.Forms.RadioButton()
        Me.radFutures = New System.Windows.Forms.RadioButton()
        Me.radIndex = New System.Windows.Forms.RadioButton()
        Me.fgdSearchList = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.pnlDropboxArea = New System.Windows.Forms.Panel()
        Me.cboCallPut = New System.Windows.Forms.ComboBox()
        Me.cboMonthYear = New System.Windows.Forms.ComboBox()
        Me.cboCode = New System.Windows.Forms.ComboBox()
        Me.pnlType.SuspendLayout()
        CType(Me.fgdSearchList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDropboxArea.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtDisplay
        '
        Me.txtDisplay.BackColor = System.Drawing.SystemColors.HighlightText
        Me.txtDisplay.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtDisplay.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.txtDisplay.ForeColor = System.Drawing.Color.Black
        Me.txtDisplay.Location = New System.Drawing.Point(8, 9)
        Me.txtDisplay.Name = "txtDisplay"
        Me.txtDisplay.ReadOnly = True
        Me.txtDisplay.Size = New System.Drawing.Size(168, 20)
        Me.txtDisplay.TabIndex = 0
        Me.txtDisplay.Text = ""
        Me.txtDisplay.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnSelect
        '
        Me.btnSelect.BackColor = System.Drawing.Color.Khaki
        Me.btnSelect.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelect.Location = New System.Drawing.Point(224, 6)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(88, 26)
        Me.btnSelect.TabIndex = 1
        Me.btnSelect.Text = "Select"
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.Khaki
        Me.btnClose.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(352, 6)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(88, 26)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Close"
        '
        'pnlType
        '
        Me.pnlType.BackColor = System.Drawing.Color.Honeydew
        Me.pnlType.Controls.Add(Me.radOptions)
        Me.pnlType.Controls.Add(Me.radFutures)
        Me.pnlType.Controls.Add(Me.radIndex)
        Me.pnlType.Location = New System.Drawing.Point(0, 40)
        Me.pnlType.Name = "pnlType"
        Me.pnlType.Size = New System.Drawing.Size(496, 32)
        Me.pnlType.TabIndex = 3
        '
        'radOptions
        '
        Me.radOptions.Location = New System.Drawing.Point(336, 8)
        Me.radOptions.Name = "radOptions"
        Me.radOptions.Size = New System.Drawing.Size(104, 16)
        Me.radOptions.TabIndex = 2
        Me.radOptions.Text = "radOptions"
        '
        'radFutures
        '
        Me.radFutures.Location = New System.Drawing.Point(196, 8)
        Me.radFutures.Name = "radFutures"
        Me.radFutures.Size = New System.Drawing.Size(104, 16)
        Me.radFutures.TabIndex = 1
        Me.radFutures.Text = "radFutures"
        '
        'radIndex
        '
        Me.radIndex.Location = New System.Drawing.Point(56, 8)
        Me.radIndex.Name = "radIndex"
        Me.radIndex.Size = New System.Drawing.Size(104, 16)
        Me.radIndex.TabIndex = 0
        Me.radIndex.Text = "radIndex"
        '
        'fgdSearchList
        '
        Me.fgdSearchList.ColumnInfo = "2,0,0,0,0,85,Columns:0{Width:100;AllowResizing:False;AllowEditing:False;Style:""" & _
        "DataType:System.String;TextAlign:RightCenter;"";StyleFixed:""TextAlign:CenterCent" & _
        "er;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:356;AllowResizing:False;AllowEditing:False;Style:""DataType:System.String" & _
        ";TextAlign:LeftCenter;"";StyleFixed:""TextAlign:CenterCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.fgdSearchList.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
        Me.fgdSearchList.ExtendLastCol = True
        Me.fgdSearchList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.fgdSearchList.Location = New System.Drawing.Point(0, 104)
        Me.fgdSearchList.Name = "fgdSearchList"
        Me.fgdSearchList.Rows.Count = 1
        Me.fgdSearchList.Rows.DefaultSize = 17
        Me.fgdSearchList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgdSearchList.Size = New System.Drawing.Size(496, 400)
        Me.fgdSearchList.StyleInfo = "Normal{Font:Verdana, 8pt;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Alternate{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fixed{BackColor:Control;ForeColor:ControlT" & _
        "ext;Border:Flat,1,ControlDark,Both;BackgroundImageLayout:Hide;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highl" & _
        "ight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Focus{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Editor{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Sear" & _
        "ch{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "NewRow{}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{Bac" & _
        "kColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "SelectedColumnHeader{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Selec" & _
        "tedRowHeader{}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;For" & _
        "eColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDark" & _
        "Dark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal" & _
        "4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.fgdSearchList.TabIndex = 5
        '
        'pnlDropboxArea
        '
        Me.pnlDropboxArea.BackColor = System.Drawing.Color.Lavender
        Me.pnlDropboxArea.Controls.Add(Me.cboCallPut)
        Me.pnlDropboxArea.Controls.Add(Me.cboMonthYear)
        Me.pnlDropboxArea.Controls.Add(Me.cboCode)
        Me.pnlDropboxArea.Location = New System.Drawing.Point(0, 72)
        Me.pnlDropboxArea.Name = "pnlDropboxArea"
        Me.pnlDropboxArea.Size = New System.Drawing.Size(496, 32)
        Me.pnlDropboxArea.TabIndex = 4
        '
        'cboCallPut
        '
        Me.cboCallPut.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCallPut.Location = New System.Drawing.Point(232, 6)
        Me.cboCallPut.Name = "cboCallPut"
        Me.cboCallPut.Size = New System.Drawing.Size(80, 21)
        Me.cboCallPut.TabIndex = 2
        '
        'cboMonthYear
        '
        Me.cboMonthYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonthYear.Location = New System.Drawing.Point(112, 6)
        Me.cboMonthYear.Name = "cboMonthYear"
        Me.cboMonthYear.Size = New System.Drawing.Size(104, 21)
        Me.cboMonthYear.TabIndex = 1
        '
        'cboCode
        '
        Me.cboCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCode.Location = New System.Drawing.Point(8, 6)
        Me.cboCode.Name = "cboCode"
        Me.cboCode.Size = New System.Drawing.Size(88, 21)
        Me.cboCode.TabIndex = 0
        '
        'frmLFContractSearch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 13)
        Me.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.ClientSize = New System.Drawing.Size(496, 510)
        Me.Controls.Add(Me.pnlDropboxArea)
        Me.Controls.Add(Me.fgdSearchList)
        Me.Controls.Add(Me.txtDisplay)
        Me.Controls.Add(Me.pnlType)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "frmLFContractSearch"
        Me.Text = "frmLFContractSearch"
        Me.pnlType.ResumeLayout(False)
        CType(Me.fgdSearchList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDropboxArea.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

#Region " Windows Controls Declaration "

    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents txtDisplay As System.Windows.Forms.TextBox
    Friend WithEvents pnlType As System.Windows.Forms.Panel
    Friend WithEvents pnlDropboxArea As System.Windows.Forms.Panel
    Friend WithEvents fgdSearchList As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents radOptions As System.Windows.Forms.RadioButton
    Friend WithEvents radFutures As System.Windows.Forms.RadioButton
    Friend WithEvents radIndex As System.Windows.Forms.RadioButton
    Friend WithEvents cboCallPut As System.Windows.Forms.ComboBox
    Friend WithEvents cboMonthYear As System.Windows.Forms.ComboBox
    Friend WithEvents cboCode As System.Windows.Forms.ComboBox
#End Region

End Class
