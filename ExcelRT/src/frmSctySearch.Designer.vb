<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSctySearch
    Inherits frmTransparentMoveResize

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txtSctySearch As System.Windows.Forms.TextBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents c1fgSctyList As C1.Win.C1FlexGrid.C1FlexGrid

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.c1fgSctyList = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.txtSctySearch = New System.Windows.Forms.TextBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnSelect = New System.Windows.Forms.Button
        CType(Me.c1fgSctyList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'c1fgSctyList
        '
        Me.c1fgSctyList.AllowEditing = False
        Me.c1fgSctyList.AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
        Me.c1fgSctyList.ColumnInfo = "2,0,0,0,0,85,Columns:0{Width:80;AllowResizing:False;AllowEditing:False;Style:""Da" & _
            "taType:System.String;TextAlign:LeftCenter;"";}	1{Width:376;AllowResizing:False;Al" & _
            "lowEditing:False;Style:""DataType:System.String;TextAlign:LeftCenter;"";}	"
        Me.c1fgSctyList.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
        Me.c1fgSctyList.ExtendLastCol = True
        Me.c1fgSctyList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.c1fgSctyList.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.c1fgSctyList.Location = New System.Drawing.Point(0, 40)
        Me.c1fgSctyList.Name = "c1fgSctyList"
        Me.c1fgSctyList.Rows.Count = 1
        Me.c1fgSctyList.Rows.DefaultSize = 17
        Me.c1fgSctyList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.c1fgSctyList.Size = New System.Drawing.Size(496, 344)
        Me.c1fgSctyList.StyleInfo = "Normal{Font:Verdana, 8pt;TextEffect:Flat;}	Alternate{}	Fixed{BackColor:Control" & _
            ";ForeColor:ControlText;Border:Flat,1,ControlDark,Both;BackgroundImageLayout:Hide" & _
            ";}	Highlight{BackColor:Highlight;ForeColor:HighlightText;}	Focus{}	Editor{}	S" & _
            "earch{BackColor:Highlight;ForeColor:HighlightText;}	Frozen{BackColor:Beige;}	NewRo" & _
            "w{}	EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}	Selected" & _
            "ColumnHeader{}	SelectedRowHeader{}	GrandTotal{BackColor:Black;ForeColor:White;}	Su" & _
            "btotal0{BackColor:ControlDarkDark;ForeColor:White;}	Subtotal1{BackColor:ControlDar" & _
            "kDark;ForeColor:White;}	Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}	Subt" & _
            "otal3{BackColor:ControlDarkDark;ForeColor:White;}	Subtotal4{BackColor:ControlDark" & _
            "Dark;ForeColor:White;}	Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}	"
        Me.c1fgSctyList.TabIndex = 3
        '
        'txtSctySearch
        '
        Me.txtSctySearch.Location = New System.Drawing.Point(8, 9)
        Me.txtSctySearch.Name = "txtSctySearch"
        Me.txtSctySearch.Size = New System.Drawing.Size(168, 20)
        Me.txtSctySearch.TabIndex = 0
        Me.txtSctySearch.Text = ""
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
        'frmSctySearch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 13)
        Me.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.ClientSize = New System.Drawing.Size(496, 393)
        Me.Controls.Add(Me.c1fgSctyList)
        Me.Controls.Add(Me.txtSctySearch)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "frmSctySearch"
        Me.Text = "Excel RealTime 1.0.0.0"
        CType(Me.c1fgSctyList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub


End Class
