Partial Class ctlStockOptions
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents lstContractColl As System.Windows.Forms.ListBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents fgdStockOptions As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents tmrCheckConnect As System.Windows.Forms.Timer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.btnSearch = New System.Windows.Forms.Button
        Me.fgdStockOptions = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.btnRemove = New System.Windows.Forms.Button
        Me.lstContractColl = New System.Windows.Forms.ListBox
        Me.btnAdd = New System.Windows.Forms.Button
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.lblTitle = New System.Windows.Forms.Label
        Me.tmrCheckConnect = New System.Windows.Forms.Timer(Me.components)
        CType(Me.fgdStockOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(200, 8)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(24, 24)
        Me.btnSearch.TabIndex = 14
        Me.btnSearch.Text = "S"
        '
        'fgdStockOptions
        '
        Me.fgdStockOptions.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgdStockOptions.AllowEditing = False
        Me.fgdStockOptions.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.RestrictRows
        Me.fgdStockOptions.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgdStockOptions.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgdStockOptions.AutoClipboard = True
        Me.fgdStockOptions.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.fgdStockOptions.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.XpThemes
        Me.fgdStockOptions.ColumnInfo = "5,0,0,0,0,105,Columns:0{Width:68;AllowEditing:False;Style:""DataType:System.String;TextAlign:CenterCenter;"";}" & Microsoft.VisualBasic.ChrW(9) & _
            "1{Width:68;AllowEditing:False;Style:""DataType:System.String;TextAlign:CenterCenter;"";}" & Microsoft.VisualBasic.ChrW(9) & _
            "2{Width:68;AllowEditing:False;Style:""DataType:System.String;TextAlign:CenterCenter;"";}" & Microsoft.VisualBasic.ChrW(9) & _
            "3{Width:68;AllowEditing:False;Style:""DataType:System.String;TextAlign:CenterCenter;"";}" & Microsoft.VisualBasic.ChrW(9) & _
            "4{Width:68;AllowEditing:False;Style:""DataType:System.String;TextAlign:CenterCenter;"";}" & Microsoft.VisualBasic.ChrW(9)
        Me.fgdStockOptions.DragMode = C1.Win.C1FlexGrid.DragModeEnum.AutomaticCopy
        Me.fgdStockOptions.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
        Me.fgdStockOptions.ExtendLastCol = True
        Me.fgdStockOptions.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.fgdStockOptions.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold)
        Me.fgdStockOptions.Location = New System.Drawing.Point(176, 40)
        Me.fgdStockOptions.Name = "fgdStockOptions"
        Me.fgdStockOptions.Rows.Count = 11
        Me.fgdStockOptions.Rows.DefaultSize = 21
        Me.fgdStockOptions.Rows.Fixed = 0
        Me.fgdStockOptions.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.fgdStockOptions.Size = New System.Drawing.Size(344, 240)
        Me.fgdStockOptions.StyleInfo = "Normal{Font:Verdana, 10pt, style=Bold;BackColor:LightGoldenrodYellow;}" & Microsoft.VisualBasic.ChrW(9) & "Alternate{}" & Microsoft.VisualBasic.ChrW(9) & "Fixed{BackColo" & _
            "r:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;BackgroundImageLa" & _
            "yout:Hide;}" & Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Microsoft.VisualBasic.ChrW(9) & "Focus{}" & Microsoft.VisualBasic.ChrW(9) & "Editor{}" & _
            Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Microsoft.VisualBasic.ChrW(9) & "NewRow{}" & Microsoft.VisualBasic.ChrW(9) & "EmptyArea{Back" & _
            "Color:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Microsoft.VisualBasic.ChrW(9) & "SelectedColumnHeader{}" & Microsoft.VisualBasic.ChrW(9) & "SelectedRowHeader{}" & Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:" & _
            "Black;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDa" & _
            "rk;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDa" & _
            "rk;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDa" & _
            "rk;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9)
        Me.fgdStockOptions.TabIndex = 17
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
        Me.btnAdd.Location = New System.Drawing.Point(136, 8)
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
        Me.txtCode.Size = New System.Drawing.Size(120, 25)
        Me.txtCode.TabIndex = 12
        Me.txtCode.Text = ""
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.OliveDrab
        Me.lblTitle.Location = New System.Drawing.Point(240, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(280, 23)
        Me.lblTitle.TabIndex = 18
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ctlStockOptions
        '
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.fgdStockOptions)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.lstContractColl)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.txtCode)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Name = "ctlStockOptions"
        Me.Size = New System.Drawing.Size(528, 288)
        CType(Me.fgdStockOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
