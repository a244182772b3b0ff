Partial Class frmFFContractSearch
    Inherits frmTransparentMoveResize

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents fgdSearchList As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents pnlDropboxArea As System.Windows.Forms.Panel
    Friend WithEvents txtDisplay As System.Windows.Forms.TextBox
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents cboMarket As System.Windows.Forms.ComboBox
    Friend WithEvents cboMthYr As System.Windows.Forms.ComboBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.fgdSearchList = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.pnlDropboxArea = New System.Windows.Forms.Panel()
        Me.cboMthYr = New System.Windows.Forms.ComboBox()
        Me.cboMarket = New System.Windows.Forms.ComboBox()
        Me.txtDisplay = New System.Windows.Forms.TextBox()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.fgdSearchList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDropboxArea.SuspendLayout()
        Me.SuspendLayout()
        '
        'fgdSearchList
        '
        Me.fgdSearchList.ColumnInfo = "2,0,0,0,0,85,Columns:0{Width:80;AllowResizing:False;AllowEditing:False;Style:""Da" & _
            "taType:System.String;TextAlign:RightCenter;"";StyleFixed:""TextAlign:CenterCente" & _
            "r;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:376;AllowResizing:False;AllowEditing:False;Style:""DataType:System" & _
            ".String;TextAlign:LeftCenter;"";StyleFixed:""TextAlign:CenterCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.fgdSearchList.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
        Me.fgdSearchList.ExtendLastCol = True
        Me.fgdSearchList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.fgdSearchList.Location = New System.Drawing.Point(0, 72)
        Me.fgdSearchList.Name = "fgdSearchList"
        Me.fgdSearchList.Rows.Count = 1
        Me.fgdSearchList.Rows.DefaultSize = 17
        Me.fgdSearchList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgdSearchList.Size = New System.Drawing.Size(496, 320)
        Me.fgdSearchList.StyleInfo = "Normal{Font:Verdana, 8pt;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Alternate{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fixed{BackColor:Control;ForeColor" & _
            ":ControlText;Border:Flat,1,ControlDark,Both;BackgroundImageLayout:Hide;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highligh" & _
            "t;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Focus{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Editor{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColo" & _
            "r:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "NewRow{}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackCo" & _
            "lor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "SelectedColumnHeader{}" & Global.Microsoft.VisualBasic.ChrW(9) & "SelectedRowHeader{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Gran" & _
            "dTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{Bac" & _
            "kColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackC" & _
            "olor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackC" & _
            "olor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.fgdSearchList.TabIndex = 11
        '
        'pnlDropboxArea
        '
        Me.pnlDropboxArea.BackColor = System.Drawing.Color.Lavender
        Me.pnlDropboxArea.Controls.Add(Me.cboMthYr)
        Me.pnlDropboxArea.Controls.Add(Me.cboMarket)
        Me.pnlDropboxArea.Location = New System.Drawing.Point(0, 40)
        Me.pnlDropboxArea.Name = "pnlDropboxArea"
        Me.pnlDropboxArea.Size = New System.Drawing.Size(496, 32)
        Me.pnlDropboxArea.TabIndex = 10
        '
        'cboMthYr
        '
        Me.cboMthYr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMthYr.Location = New System.Drawing.Point(112, 6)
        Me.cboMthYr.Name = "cboMthYr"
        Me.cboMthYr.Size = New System.Drawing.Size(104, 21)
        Me.cboMthYr.TabIndex = 1
        '
        'cboMarket
        '
        Me.cboMarket.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMarket.Location = New System.Drawing.Point(8, 6)
        Me.cboMarket.Name = "cboMarket"
        Me.cboMarket.Size = New System.Drawing.Size(88, 21)
        Me.cboMarket.TabIndex = 0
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
        Me.txtDisplay.TabIndex = 6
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
        Me.btnSelect.TabIndex = 7
        Me.btnSelect.Text = "Select"
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.Khaki
        Me.btnClose.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(352, 6)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(88, 26)
        Me.btnClose.TabIndex = 8
        Me.btnClose.Text = "Close"
        '
        'frmFFContractSearch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 13)
        Me.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.ClientSize = New System.Drawing.Size(496, 398)
        Me.Controls.Add(Me.fgdSearchList)
        Me.Controls.Add(Me.pnlDropboxArea)
        Me.Controls.Add(Me.txtDisplay)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "frmFFContractSearch"
        Me.Text = "frmFFContractSearch"
        CType(Me.fgdSearchList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDropboxArea.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
