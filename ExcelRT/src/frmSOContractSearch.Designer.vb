Partial Class frmSOContractSearch
    Inherits frmTransparentMoveResize

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtDisplay As System.Windows.Forms.TextBox
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents pnlDropboxArea As System.Windows.Forms.Panel
    Friend WithEvents fgdSearchList As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cboType As System.Windows.Forms.ComboBox
    Friend WithEvents cboMthYr As System.Windows.Forms.ComboBox
    Friend WithEvents cboCommodity As System.Windows.Forms.ComboBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtDisplay = New System.Windows.Forms.TextBox
        Me.btnSelect = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.pnlDropboxArea = New System.Windows.Forms.Panel
        Me.cboType = New System.Windows.Forms.ComboBox
        Me.cboMthYr = New System.Windows.Forms.ComboBox
        Me.cboCommodity = New System.Windows.Forms.ComboBox
        Me.fgdSearchList = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pnlDropboxArea.SuspendLayout()
        CType(Me.fgdSearchList, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.txtDisplay.TabIndex = 3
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
        Me.btnSelect.TabIndex = 4
        Me.btnSelect.Text = "Select"
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.Khaki
        Me.btnClose.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(352, 6)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(88, 26)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "Close"
        '
        'pnlDropboxArea
        '
        Me.pnlDropboxArea.BackColor = System.Drawing.Color.Lavender
        Me.pnlDropboxArea.Controls.Add(Me.cboType)
        Me.pnlDropboxArea.Controls.Add(Me.cboMthYr)
        Me.pnlDropboxArea.Controls.Add(Me.cboCommodity)
        Me.pnlDropboxArea.Location = New System.Drawing.Point(0, 40)
        Me.pnlDropboxArea.Name = "pnlDropboxArea"
        Me.pnlDropboxArea.Size = New System.Drawing.Size(584, 32)
        Me.pnlDropboxArea.TabIndex = 6
        '
        'cboType
        '
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboType.Location = New System.Drawing.Point(504, 6)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(72, 21)
        Me.cboType.TabIndex = 2
        '
        'cboMthYr
        '
        Me.cboMthYr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMthYr.Location = New System.Drawing.Point(408, 6)
        Me.cboMthYr.Name = "cboMthYr"
        Me.cboMthYr.Size = New System.Drawing.Size(88, 21)
        Me.cboMthYr.TabIndex = 1
        '
        'cboCommodity
        '
        Me.cboCommodity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCommodity.Location = New System.Drawing.Point(8, 6)
        Me.cboCommodity.Name = "cboCommodity"
        Me.cboCommodity.Size = New System.Drawing.Size(392, 21)
        Me.cboCommodity.TabIndex = 0
        '
        'fgdSearchList
        '
        Me.fgdSearchList.ColumnInfo = "2,0,0,0,0,85,Columns:0{Width:120;AllowResizing:False;AllowEditing:False;Style:""" & _
        "DataType:System.String;TextAlign:RightCenter;"";StyleFixed:""TextAlign:CenterCente" & _
        "r;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:376;AllowResizing:False;AllowEditing:False;Style:""DataType:System.Str" & _
        "ing;TextAlign:LeftCenter;"";StyleFixed:""TextAlign:CenterCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.fgdSearchList.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
        Me.fgdSearchList.ExtendLastCol = True
        Me.fgdSearchList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.fgdSearchList.Location = New System.Drawing.Point(0, 72)
        Me.fgdSearchList.Name = "fgdSearchList"
        Me.fgdSearchList.Rows.Count = 1
        Me.fgdSearchList.Rows.DefaultSize = 17
        Me.fgdSearchList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgdSearchList.Size = New System.Drawing.Size(584, 376)
        Me.fgdSearchList.StyleInfo = "Normal{Font:Verdana, 8pt;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Alternate{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fixed{BackColor:Control;ForeColor:ControlTe" & _
        "xt;Border:Flat,1,ControlDark,Both;BackgroundImageLayout:Hide;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Hi" & _
        "ghlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Focus{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Editor{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:High" & _
        "light;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "NewRow{}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackCo" & _
        "lor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Selecte" & _
        "dColumnHeader{}" & Global.Microsoft.VisualBasic.ChrW(9) & "SelectedRowHeader{}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{Bac" & _
        "kColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.fgdSearchList.TabIndex = 7
        '
        'frmSOContractSearch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 13)
        Me.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.ClientSize = New System.Drawing.Size(584, 454)
        Me.Controls.Add(Me.fgdSearchList)
        Me.Controls.Add(Me.txtDisplay)
        Me.Controls.Add(Me.pnlDropboxArea)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "frmSOContractSearch"
        Me.Text = "frmSOContractSearch"
        Me.pnlDropboxArea.ResumeLayout(False)
        CType(Me.fgdSearchList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
