<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cttorriToOptions
#Region " Windows Form Designer generated code "

	'UserControl overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents fgdFuturesOptions As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lstContractColl As System.Windows.Forms.ListBox
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents tmrCheckConnect As System.Windows.Forms.Timer
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.btnSearch = New System.Windows.Forms.Button
        Me.fgdFuturesOptions = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.btnRemove = New System.Windows.Forms.Button
        Me.lstContractColl = New System.Windows.Forms.ListBox
        Me.btnAdd = New System.Windows.Forms.Button
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.lblTitle = New System.Windows.Forms.Label
        Me.tmrCheckConnect = New System.Windows.Forms.Timer(Me.components)
        CType(Me.fgdFuturesOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(230, 8)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(24, 24)
        Me.btnSearch.TabIndex = 8
        Me.btnSearch.Text = "S"
        '
        'fgdFuturesOptions
        '
        Me.fgdFuturesOptions.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgdFuturesOptions.AllowEditing = False
        Me.fgdFuturesOptions.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.RestrictRows
        Me.fgdFuturesOptions.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgdFuturesOptions.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgdFuturesOptions.AutoClipboard = True
        Me.fgdFuturesOptions.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.fgdFuturesOptions.BorderStyle = CType(4, C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum)
        Me.fgdFuturesOptions.ColumnInfo = "5,0,0,0,0,105,Columns:0{Width:68;AllowEditing:False;Style:""DataType:System.String;TextAlign:CenterCenter;"";}" & vbTab & _
            "1{Width:68;AllowEditing:False;Style:""DataType:System.String;TextAlign:CenterCenter;"";}" & vbTab & _
            "2{Width:68;AllowEditing:False;Style:""DataType:System.String;TextAlign:CenterCenter;"";}" & vbTab & _
            "3{Width:68;AllowEditing:False;Style:""DataType:System.String;TextAlign:CenterCenter;"";}" & vbTab & _
            "4{Width:68;AllowEditing:False;Style:""DataType:System.String;TextAlign:CenterCenter;"";}" & vbTab
        Me.fgdFuturesOptions.DragMode = CType(2, C1.Win.C1FlexGrid.DragModeEnum)
        Me.fgdFuturesOptions.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
        Me.fgdFuturesOptions.ExtendLastCol = True
        Me.fgdFuturesOptions.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.fgdFuturesOptions.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold)
        Me.fgdFuturesOptions.Location = New System.Drawing.Point(176, 40)
        Me.fgdFuturesOptions.Name = "fgdFuturesOptions"
        Me.fgdFuturesOptions.Rows.Count = 11
        Me.fgdFuturesOptions.Rows.DefaultSize = 21
        Me.fgdFuturesOptions.Rows.Fixed = 0
        Me.fgdFuturesOptions.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.fgdFuturesOptions.Size = New System.Drawing.Size(344, 240)
        Me.fgdFuturesOptions.StyleInfo = "Normal{Font:Verdana, 10pt, style=Bold;BackColor:LightGoldenrodYellow;}" & vbTab & _
            "Alternate{}" & vbTab & _
            "Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;BackgroundImageLayout:Hide;}" & vbTab & _
            "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
            "Focus{}" & vbTab & _
            "Editor{}" & vbTab & _
            "Search{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
            "Frozen{BackColor:Beige;}" & vbTab & _
            "NewRow{}" & vbTab & _
            "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & _
            "SelectedColumnHeader{}" & vbTab & _
            "SelectedRowHeader{}" & vbTab & _
            "GrandTotal{BackColor:Black;ForeColor:White;}" & vbTab & _
            "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab
        Me.fgdFuturesOptions.TabIndex = 11
        '
        'btnRemove
        '
        Me.btnRemove.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.btnRemove.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnRemove.Location = New System.Drawing.Point(8, 256)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(160, 24)
        Me.btnRemove.TabIndex = 10
        Me.btnRemove.Text = "btnRemove"
        '
        'lstContractColl
        '
        Me.lstContractColl.Font = New System.Drawing.Font("Verdana", 11.0!)
        Me.lstContractColl.ItemHeight = 18
        Me.lstContractColl.Location = New System.Drawing.Point(8, 40)
        Me.lstContractColl.Name = "lstContractColl"
        Me.lstContractColl.ScrollAlwaysVisible = True
        Me.lstContractColl.Size = New System.Drawing.Size(160, 202)
        Me.lstContractColl.TabIndex = 9
        '
        'btnAdd
        '
        Me.btnAdd.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.btnAdd.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnAdd.Location = New System.Drawing.Point(166, 8)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(56, 24)
        Me.btnAdd.TabIndex = 7
        Me.btnAdd.Text = "btnAdd"
        '
        'txtCode
        '
        Me.txtCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCode.Font = New System.Drawing.Font("Verdana", 11.0!, System.Drawing.FontStyle.Bold)
        Me.txtCode.Location = New System.Drawing.Point(8, 8)
        Me.txtCode.MaxLength = 15
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(150, 25)
        Me.txtCode.TabIndex = 6
        Me.txtCode.Text = ""
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.OliveDrab
        Me.lblTitle.Location = New System.Drawing.Point(262, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(250, 23)
        Me.lblTitle.TabIndex = 12
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tmrCheckConnect
        '
        '
        'cttorriToOptions
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.fgdFuturesOptions)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.lstContractColl)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.txtCode)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Name = "cttorriToOptions"
        Me.Size = New System.Drawing.Size(528, 288)
        CType(Me.fgdFuturesOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
