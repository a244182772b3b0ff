<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlForeignFutures
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents fgdForeignFutures As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents lstContractColl As System.Windows.Forms.ListBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents tmrCheckConnect As System.Windows.Forms.Timer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.btnSearch = New System.Windows.Forms.Button
        Me.fgdForeignFutures = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.btnRemove = New System.Windows.Forms.Button
        Me.lstContractColl = New System.Windows.Forms.ListBox
        Me.btnAdd = New System.Windows.Forms.Button
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.lblTitle = New System.Windows.Forms.Label
        Me.tmrCheckConnect = New System.Windows.Forms.Timer(Me.components)
        CType(Me.fgdForeignFutures, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(240, 8)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(24, 24)
        Me.btnSearch.TabIndex = 14
        Me.btnSearch.Text = "S"
        '
        'fgdForeignFutures
        '
        Me.fgdForeignFutures.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgdForeignFutures.AllowEditing = False
        Me.fgdForeignFutures.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.RestrictRows
        Me.fgdForeignFutures.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgdForeignFutures.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgdForeignFutures.AutoClipboard = True
        Me.fgdForeignFutures.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.fgdForeignFutures.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.XpThemes
        Me.fgdForeignFutures.ColumnInfo = "5,0,0,0,0,90,Columns:0{Width:68;AllowEditing:False;Style:""DataType:System.String;" & _
            "TextAlign:CenterCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:68;AllowEditing:False;Style:""DataType:System.String;TextAlign:Center" & _
            "Center;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:68;AllowEditing:False;Style:""DataType:System.String;TextAlign:CenterCe" & _
            "nter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "3{Width:68;AllowEditing:False;Style:""DataType:System.String;TextAlign:CenterCente" & _
            "r;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "4{Width:68;AllowEditing:False;Style:""DataType:System.String;TextAlign:CenterCente" & _
            "r;"";}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fgdForeignFutures.DragMode = C1.Win.C1FlexGrid.DragModeEnum.AutomaticCopy
        Me.fgdForeignFutures.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
        Me.fgdForeignFutures.ExtendLastCol = True
        Me.fgdForeignFutures.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.fgdForeignFutures.Font = New System.Drawing.Font("Verdana", 8.5!, System.Drawing.FontStyle.Bold)
        Me.fgdForeignFutures.Location = New System.Drawing.Point(176, 40)
        Me.fgdForeignFutures.Name = "fgdForeignFutures"
        Me.fgdForeignFutures.Rows.Count = 13
        Me.fgdForeignFutures.Rows.DefaultSize = 18
        Me.fgdForeignFutures.Rows.Fixed = 0
        Me.fgdForeignFutures.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.fgdForeignFutures.Size = New System.Drawing.Size(344, 240)
        Me.fgdForeignFutures.StyleInfo = "Normal{Font:Verdana, 8.5pt, style=Bold;BackColor:LightGoldenrodYellow;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Alternate{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;Bac" & _
            "kgroundImageLayout:Hide;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Focus{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Editor{}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeCo" & _
            "lor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "NewRow{}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "SelectedColumnHeader{}" & Global.Microsoft.VisualBasic.ChrW(9) & "S" & _
            "electedRowHeader{}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subto" & _
            "tal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subt" & _
            "otal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subt" & _
            "otal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fgdForeignFutures.TabIndex = 17
        '
        'btnRemove
        '
        Me.btnRemove.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.btnRemove.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnRemove.Location = New System.Drawing.Point(8, 256)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(160, 24)
        Me.btnRemove.TabIndex = 16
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
        Me.lstContractColl.TabIndex = 15
        '
        'btnAdd
        '
        Me.btnAdd.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.btnAdd.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnAdd.Location = New System.Drawing.Point(176, 8)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(56, 24)
        Me.btnAdd.TabIndex = 13
        Me.btnAdd.Text = "btnAdd"
        '
        'txtCode
        '
        Me.txtCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCode.Font = New System.Drawing.Font("Verdana", 11.0!, System.Drawing.FontStyle.Bold)
        Me.txtCode.Location = New System.Drawing.Point(8, 8)
        Me.txtCode.MaxLength = 15
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(160, 25)
        Me.txtCode.TabIndex = 12
        Me.txtCode.Text = ""
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.OliveDrab
        Me.lblTitle.Location = New System.Drawing.Point(272, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(240, 23)
        Me.lblTitle.TabIndex = 18
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tmrCheckConnect
        '
        Me.tmrCheckConnect.Interval = 1000
        '
        'ctlForeignFutures
        '
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.fgdForeignFutures)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.lstContractColl)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.txtCode)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Name = "ctlForeignFutures"
        Me.Size = New System.Drawing.Size(528, 288)
        CType(Me.fgdForeignFutures, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
