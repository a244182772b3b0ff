Partial Public Class frmMain
    Inherits ExcelRT.frmTransparentMoveResize
    Implements iSetText
    Implements iRequester

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuNewList = New System.Windows.Forms.MenuItem
        Me.mnuLoadList = New System.Windows.Forms.MenuItem
        Me.mnuSaveList = New System.Windows.Forms.MenuItem
        Me.mnuSaveAsList = New System.Windows.Forms.MenuItem
        Me.mnuSeperate = New System.Windows.Forms.MenuItem
        Me.mnuLanguage = New System.Windows.Forms.MenuItem
        Me.mnuLangENG = New System.Windows.Forms.MenuItem
        Me.mnuLangCHT = New System.Windows.Forms.MenuItem
        Me.mnuLangCHS = New System.Windows.Forms.MenuItem
        Me.mnuSeperate2 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuTools = New System.Windows.Forms.MenuItem
        Me.mnuNewExcel = New System.Windows.Forms.MenuItem
        Me.mnuNewCalc = New System.Windows.Forms.MenuItem
        Me.mnuSeperate3 = New System.Windows.Forms.MenuItem
        Me.mnuDragDropType = New System.Windows.Forms.MenuItem
        Me.mnuExcelType = New System.Windows.Forms.MenuItem
        Me.mnuCalcType = New System.Windows.Forms.MenuItem
        Me.mnuSeperate4 = New System.Windows.Forms.MenuItem
        Me.mnuSetting = New System.Windows.Forms.MenuItem
        Me.mnuClock = New System.Windows.Forms.MenuItem
        Me.pnlIconList = New System.Windows.Forms.Panel
        Me.btnClock = New System.Windows.Forms.Button
        Me.btnSetting = New System.Windows.Forms.Button
        Me.btnMinimize = New System.Windows.Forms.Button
        Me.btnNewCalc = New System.Windows.Forms.Button
        Me.btnNewExcel = New System.Windows.Forms.Button
        Me.btnOATSConnected = New System.Windows.Forms.Button
        Me.btnFATSConnected = New System.Windows.Forms.Button
        Me.btnSATSConnected = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnSaveAsList = New System.Windows.Forms.Button
        Me.btnLoadList = New System.Windows.Forms.Button
        Me.btnNewList = New System.Windows.Forms.Button
        Me.ttpIconList = New System.Windows.Forms.ToolTip(Me.components)
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.tpStock = New System.Windows.Forms.TabPage
        Me.ctlStock = New ExcelRT.ctlStock
        Me.tpStockOptions = New System.Windows.Forms.TabPage
        Me.ctlStockOptions = New ExcelRT.ctlStockOptions
        Me.tpFuturesOptions = New System.Windows.Forms.TabPage
        Me.cttorriToOptions = New ExcelRT.cttorriToOptions
        Me.tpForeignFutures = New System.Windows.Forms.TabPage
        Me.ctlForeignFutures = New ExcelRT.ctlForeignFutures
        Me.cplIconList = New Salamander.Windows.Forms.CollapsiblePanel
        Me.fioFileOpen = New System.Windows.Forms.OpenFileDialog
        Me.fioFileSave = New System.Windows.Forms.SaveFileDialog
        Me.tmrCheckConnect = New System.Windows.Forms.Timer(Me.components)
        Me.sbMain = New System.Windows.Forms.StatusBar
        Me.sbpWebServer = New System.Windows.Forms.StatusBarPanel
        Me.sbpSEHK = New System.Windows.Forms.StatusBarPanel
        Me.sbpHKFE = New System.Windows.Forms.StatusBarPanel
        Me.sbpPATS = New System.Windows.Forms.StatusBarPanel
        Me.sbpSIMEX = New System.Windows.Forms.StatusBarPanel
        Me.sbpSTKADV = New System.Windows.Forms.StatusBarPanel
        Me.sbpFUTADV = New System.Windows.Forms.StatusBarPanel
        Me.sbpFFADV = New System.Windows.Forms.StatusBarPanel
        Me.sbpOption = New System.Windows.Forms.StatusBarPanel
        Me.sbpOPTADV = New System.Windows.Forms.StatusBarPanel
        Me.tmrSysTime = New System.Windows.Forms.Timer(Me.components)
        Me.pnlIconList.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tpStock.SuspendLayout()
        Me.tpStockOptions.SuspendLayout()
        Me.tpFuturesOptions.SuspendLayout()
        Me.tpForeignFutures.SuspendLayout()
        Me.cplIconList.SuspendLayout()
        CType(Me.sbpWebServer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpSEHK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpHKFE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpPATS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpSIMEX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpSTKADV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpFUTADV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpFFADV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpOption, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpOPTADV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuTools})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNewList, Me.mnuLoadList, Me.mnuSaveList, Me.mnuSaveAsList, Me.mnuSeperate, Me.mnuLanguage, Me.mnuSeperate2, Me.mnuExit})
        Me.mnuFile.Text = "mnuFile"
        '
        'mnuNewList
        '
        Me.mnuNewList.Index = 0
        Me.mnuNewList.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.mnuNewList.Text = "mnuNewList"
        '
        'mnuLoadList
        '
        Me.mnuLoadList.Index = 1
        Me.mnuLoadList.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuLoadList.Text = "mnuLoadList"
        '
        'mnuSaveList
        '
        Me.mnuSaveList.Index = 2
        Me.mnuSaveList.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuSaveList.Text = "mnuSaveList"
        '
        'mnuSaveAsList
        '
        Me.mnuSaveAsList.Index = 3
        Me.mnuSaveAsList.Text = "mnuSaveAsList"
        '
        'mnuSeperate
        '
        Me.mnuSeperate.Index = 4
        Me.mnuSeperate.Text = "-"
        '
        'mnuLanguage
        '
        Me.mnuLanguage.Index = 5
        Me.mnuLanguage.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLangENG, Me.mnuLangCHT, Me.mnuLangCHS})
        Me.mnuLanguage.Text = "mnuLanguage"
        '
        'mnuLangENG
        '
        Me.mnuLangENG.Index = 0
        Me.mnuLangENG.RadioCheck = True
        Me.mnuLangENG.Text = "mnuLangENG"
        '
        'mnuLangCHT
        '
        Me.mnuLangCHT.Index = 1
        Me.mnuLangCHT.RadioCheck = True
        Me.mnuLangCHT.Text = "mnuLangCHT"
        '
        'mnuLangCHS
        '
        Me.mnuLangCHS.Index = 2
        Me.mnuLangCHS.RadioCheck = True
        Me.mnuLangCHS.Text = "mnuLangCHS"
        '
        'mnuSeperate2
        '
        Me.mnuSeperate2.Index = 6
        Me.mnuSeperate2.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 7
        Me.mnuExit.Shortcut = System.Windows.Forms.Shortcut.AltF4
        Me.mnuExit.Text = "mnuExit"
        '
        'mnuTools
        '
        Me.mnuTools.Index = 1
        Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNewExcel, Me.mnuNewCalc, Me.mnuSeperate3, Me.mnuDragDropType, Me.mnuSeperate4, Me.mnuSetting, Me.mnuClock})
        Me.mnuTools.Text = "mnuTools"
        '
        'mnuNewExcel
        '
        Me.mnuNewExcel.Index = 0
        Me.mnuNewExcel.Text = "mnuNewExcel"
        '
        'mnuNewCalc
        '
        Me.mnuNewCalc.Index = 1
        Me.mnuNewCalc.Text = "mnuNewCalc"
        Me.mnuNewCalc.Visible = False
        '
        'mnuSeperate3
        '
        Me.mnuSeperate3.Index = 2
        Me.mnuSeperate3.Text = "-"
        '
        'mnuDragDropType
        '
        Me.mnuDragDropType.Index = 3
        Me.mnuDragDropType.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuExcelType, Me.mnuCalcType})
        Me.mnuDragDropType.Text = "mnuDragDropType"
        '
        'mnuExcelType
        '
        Me.mnuExcelType.Index = 0
        Me.mnuExcelType.RadioCheck = True
        Me.mnuExcelType.Text = "mnuExcelType"
        '
        'mnuCalcType
        '
        Me.mnuCalcType.Index = 1
        Me.mnuCalcType.RadioCheck = True
        Me.mnuCalcType.Text = "mnuCalcType"
        Me.mnuCalcType.Visible = False
        '
        'mnuSeperate4
        '
        Me.mnuSeperate4.Index = 4
        Me.mnuSeperate4.Text = "-"
        '
        'mnuSetting
        '
        Me.mnuSetting.Index = 5
        Me.mnuSetting.Text = "mnuSetting"
        '
        'mnuClock
        '
        Me.mnuClock.Index = 6
        Me.mnuClock.Text = "mnuClock"
        '
        'pnlIconList
        '
        Me.pnlIconList.BackColor = System.Drawing.Color.AliceBlue
        Me.pnlIconList.Controls.Add(Me.btnClock)
        Me.pnlIconList.Controls.Add(Me.btnSetting)
        Me.pnlIconList.Controls.Add(Me.btnMinimize)
        Me.pnlIconList.Controls.Add(Me.btnNewCalc)
        Me.pnlIconList.Controls.Add(Me.btnNewExcel)
        Me.pnlIconList.Controls.Add(Me.btnOATSConnected)
        Me.pnlIconList.Controls.Add(Me.btnFATSConnected)
        Me.pnlIconList.Controls.Add(Me.btnSATSConnected)
        Me.pnlIconList.Controls.Add(Me.btnExit)
        Me.pnlIconList.Controls.Add(Me.btnSaveAsList)
        Me.pnlIconList.Controls.Add(Me.btnLoadList)
        Me.pnlIconList.Controls.Add(Me.btnNewList)
        Me.pnlIconList.Location = New System.Drawing.Point(0, 24)
        Me.pnlIconList.Name = "pnlIconList"
        Me.pnlIconList.Size = New System.Drawing.Size(616, 48)
        Me.pnlIconList.TabIndex = 0
        '
        'btnClock
        '
        Me.btnClock.BackColor = System.Drawing.Color.LavenderBlush
        Me.btnClock.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClock.Image = CType(resources.GetObject("btnClock.Image"), System.Drawing.Image)
        Me.btnClock.Location = New System.Drawing.Point(408, 0)
        Me.btnClock.Name = "btnClock"
        Me.btnClock.Size = New System.Drawing.Size(48, 48)
        Me.btnClock.TabIndex = 11
        '
        'btnSetting
        '
        Me.btnSetting.BackColor = System.Drawing.Color.Ivory
        Me.btnSetting.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSetting.Image = CType(resources.GetObject("btnSetting.Image"), System.Drawing.Image)
        Me.btnSetting.Location = New System.Drawing.Point(304, 0)
        Me.btnSetting.Name = "btnSetting"
        Me.btnSetting.Size = New System.Drawing.Size(48, 48)
        Me.btnSetting.TabIndex = 10
        '
        'btnMinimize
        '
        Me.btnMinimize.BackColor = System.Drawing.Color.Ivory
        Me.btnMinimize.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnMinimize.Image = CType(resources.GetObject("btnMinimize.Image"), System.Drawing.Image)
        Me.btnMinimize.Location = New System.Drawing.Point(352, 0)
        Me.btnMinimize.Name = "btnMinimize"
        Me.btnMinimize.Size = New System.Drawing.Size(48, 48)
        Me.btnMinimize.TabIndex = 9
        '
        'btnNewCalc
        '
        Me.btnNewCalc.BackColor = System.Drawing.Color.MintCream
        Me.btnNewCalc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNewCalc.Image = CType(resources.GetObject("btnNewCalc.Image"), System.Drawing.Image)
        Me.btnNewCalc.Location = New System.Drawing.Point(248, 0)
        Me.btnNewCalc.Name = "btnNewCalc"
        Me.btnNewCalc.Size = New System.Drawing.Size(48, 48)
        Me.btnNewCalc.TabIndex = 8
        Me.btnNewCalc.Visible = False
        '
        'btnNewExcel
        '
        Me.btnNewExcel.BackColor = System.Drawing.Color.MintCream
        Me.btnNewExcel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNewExcel.Image = CType(resources.GetObject("btnNewExcel.Image"), System.Drawing.Image)
        Me.btnNewExcel.Location = New System.Drawing.Point(200, 0)
        Me.btnNewExcel.Name = "btnNewExcel"
        Me.btnNewExcel.Size = New System.Drawing.Size(48, 48)
        Me.btnNewExcel.TabIndex = 7
        '
        'btnOATSConnected
        '
        Me.btnOATSConnected.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.btnOATSConnected.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOATSConnected.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOATSConnected.Location = New System.Drawing.Point(512, 24)
        Me.btnOATSConnected.Name = "btnOATSConnected"
        Me.btnOATSConnected.Size = New System.Drawing.Size(24, 24)
        Me.btnOATSConnected.TabIndex = 6
        Me.btnOATSConnected.Text = "O"
        Me.btnOATSConnected.Visible = False
        '
        'btnFATSConnected
        '
        Me.btnFATSConnected.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.btnFATSConnected.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFATSConnected.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFATSConnected.Location = New System.Drawing.Point(480, 24)
        Me.btnFATSConnected.Name = "btnFATSConnected"
        Me.btnFATSConnected.Size = New System.Drawing.Size(24, 24)
        Me.btnFATSConnected.TabIndex = 5
        Me.btnFATSConnected.Text = "F"
        Me.btnFATSConnected.Visible = False
        '
        'btnSATSConnected
        '
        Me.btnSATSConnected.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.btnSATSConnected.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSATSConnected.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSATSConnected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSATSConnected.Location = New System.Drawing.Point(448, 24)
        Me.btnSATSConnected.Name = "btnSATSConnected"
        Me.btnSATSConnected.Size = New System.Drawing.Size(24, 24)
        Me.btnSATSConnected.TabIndex = 4
        Me.btnSATSConnected.Text = "S"
        Me.btnSATSConnected.Visible = False
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.SeaShell
        Me.btnExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.Location = New System.Drawing.Point(144, 0)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(48, 48)
        Me.btnExit.TabIndex = 3
        '
        'btnSaveAsList
        '
        Me.btnSaveAsList.BackColor = System.Drawing.Color.SeaShell
        Me.btnSaveAsList.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSaveAsList.Image = CType(resources.GetObject("btnSaveAsList.Image"), System.Drawing.Image)
        Me.btnSaveAsList.Location = New System.Drawing.Point(96, 0)
        Me.btnSaveAsList.Name = "btnSaveAsList"
        Me.btnSaveAsList.Size = New System.Drawing.Size(48, 48)
        Me.btnSaveAsList.TabIndex = 2
        '
        'btnLoadList
        '
        Me.btnLoadList.BackColor = System.Drawing.Color.SeaShell
        Me.btnLoadList.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLoadList.Image = CType(resources.GetObject("btnLoadList.Image"), System.Drawing.Image)
        Me.btnLoadList.Location = New System.Drawing.Point(48, 0)
        Me.btnLoadList.Name = "btnLoadList"
        Me.btnLoadList.Size = New System.Drawing.Size(48, 48)
        Me.btnLoadList.TabIndex = 1
        '
        'btnNewList
        '
        Me.btnNewList.BackColor = System.Drawing.Color.SeaShell
        Me.btnNewList.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNewList.Image = CType(resources.GetObject("btnNewList.Image"), System.Drawing.Image)
        Me.btnNewList.Location = New System.Drawing.Point(0, 0)
        Me.btnNewList.Name = "btnNewList"
        Me.btnNewList.Size = New System.Drawing.Size(48, 48)
        Me.btnNewList.TabIndex = 0
        '
        'ttpIconList
        '
        Me.ttpIconList.AutomaticDelay = 10
        Me.ttpIconList.AutoPopDelay = 10
        Me.ttpIconList.InitialDelay = 10
        Me.ttpIconList.ReshowDelay = 2
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tpStock)
        Me.tabMain.Controls.Add(Me.tpStockOptions)
        Me.tabMain.Controls.Add(Me.tpFuturesOptions)
        Me.tabMain.Controls.Add(Me.tpForeignFutures)
        Me.tabMain.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tabMain.ItemSize = New System.Drawing.Size(48, 21)
        Me.tabMain.Location = New System.Drawing.Point(0, 72)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(536, 312)
        Me.tabMain.TabIndex = 0
        '
        'tpStock
        '
        Me.tpStock.Controls.Add(Me.ctlStock)
        Me.tpStock.Location = New System.Drawing.Point(4, 25)
        Me.tpStock.Name = "tpStock"
        Me.tpStock.Size = New System.Drawing.Size(528, 283)
        Me.tpStock.TabIndex = 0
        Me.tpStock.Text = "Stocks & Warrants"
        '
        'ctlStock
        '
        Me.ctlStock.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlStock.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ctlStock.Location = New System.Drawing.Point(0, 0)
        Me.ctlStock.Name = "ctlStock"
        Me.ctlStock.Size = New System.Drawing.Size(528, 283)
        Me.ctlStock.TabIndex = 0
        '
        'tpStockOptions
        '
        Me.tpStockOptions.Controls.Add(Me.ctlStockOptions)
        Me.tpStockOptions.Location = New System.Drawing.Point(4, 25)
        Me.tpStockOptions.Name = "tpStockOptions"
        Me.tpStockOptions.Size = New System.Drawing.Size(528, 283)
        Me.tpStockOptions.TabIndex = 2
        Me.tpStockOptions.Text = "Stock Options"
        '
        'ctlStockOptions
        '
        Me.ctlStockOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlStockOptions.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ctlStockOptions.Location = New System.Drawing.Point(0, 0)
        Me.ctlStockOptions.Name = "ctlStockOptions"
        Me.ctlStockOptions.Size = New System.Drawing.Size(528, 283)
        Me.ctlStockOptions.TabIndex = 0
        '
        'tpFuturesOptions
        '
        Me.tpFuturesOptions.Controls.Add(Me.cttorriToOptions)
        Me.tpFuturesOptions.Location = New System.Drawing.Point(4, 25)
        Me.tpFuturesOptions.Name = "tpFuturesOptions"
        Me.tpFuturesOptions.Size = New System.Drawing.Size(528, 283)
        Me.tpFuturesOptions.TabIndex = 1
        Me.tpFuturesOptions.Text = "Indices, Futures & Index Options"
        '
        'cttorriToOptions
        '
        Me.cttorriToOptions.BackColor = System.Drawing.SystemColors.Control
        Me.cttorriToOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cttorriToOptions.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cttorriToOptions.Location = New System.Drawing.Point(0, 0)
        Me.cttorriToOptions.Name = "cttorriToOptions"
        Me.cttorriToOptions.Size = New System.Drawing.Size(528, 283)
        Me.cttorriToOptions.TabIndex = 0
        '
        'tpForeignFutures
        '
        Me.tpForeignFutures.Controls.Add(Me.ctlForeignFutures)
        Me.tpForeignFutures.Location = New System.Drawing.Point(4, 25)
        Me.tpForeignFutures.Name = "tpForeignFutures"
        Me.tpForeignFutures.Size = New System.Drawing.Size(528, 283)
        Me.tpForeignFutures.TabIndex = 3
        Me.tpForeignFutures.Text = "Foreign Futures"
        '
        'ctlForeignFutures
        '
        Me.ctlForeignFutures.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlForeignFutures.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ctlForeignFutures.Location = New System.Drawing.Point(0, 0)
        Me.ctlForeignFutures.Name = "ctlForeignFutures"
        Me.ctlForeignFutures.Size = New System.Drawing.Size(528, 283)
        Me.ctlForeignFutures.TabIndex = 0
        '
        'cplIconList
        '
        Me.cplIconList.BackColor = System.Drawing.Color.AliceBlue
        Me.cplIconList.Controls.Add(Me.pnlIconList)
        Me.cplIconList.EndColour = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cplIconList.Image = Nothing
        Me.cplIconList.Location = New System.Drawing.Point(0, 0)
        Me.cplIconList.Name = "cplIconList"
        Me.cplIconList.PanelState = Salamander.Windows.Forms.PanelState.Expanded
        Me.cplIconList.Size = New System.Drawing.Size(536, 72)
        Me.cplIconList.StartColour = System.Drawing.Color.White
        Me.cplIconList.TabIndex = 1
        Me.cplIconList.TitleFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cplIconList.TitleFontColour = System.Drawing.Color.Navy
        Me.cplIconList.TitleText = "Cyrirel DDE Server"
        '
        'fioFileOpen
        '
        Me.fioFileOpen.DefaultExt = "dat"
        Me.fioFileOpen.Filter = "Excel RealTime files (*.dat)|*.dat|All files (*.*)|*.*"
        Me.fioFileOpen.ReadOnlyChecked = True
        Me.fioFileOpen.RestoreDirectory = True
        Me.fioFileOpen.Title = "Open"
        '
        'fioFileSave
        '
        Me.fioFileSave.CreatePrompt = True
        Me.fioFileSave.DefaultExt = "dat"
        Me.fioFileSave.Filter = "Excel RealTime files (*.dat)|*.dat"
        Me.fioFileSave.RestoreDirectory = True
        Me.fioFileSave.Title = "Save"
        '
        'sbMain
        '
        Me.sbMain.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Bold)
        Me.sbMain.Location = New System.Drawing.Point(0, 384)
        Me.sbMain.Name = "sbMain"
        Me.sbMain.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpWebServer, Me.sbpSEHK, Me.sbpHKFE, Me.sbpPATS, Me.sbpSIMEX, Me.sbpSTKADV, Me.sbpFUTADV, Me.sbpFFADV, Me.sbpOption, Me.sbpOPTADV})
        Me.sbMain.ShowPanels = True
        Me.sbMain.Size = New System.Drawing.Size(536, 10)
        Me.sbMain.TabIndex = 2
        '
        'sbpWebServer
        '
        Me.sbpWebServer.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.sbpWebServer.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.sbpWebServer.Text = "W"
        Me.sbpWebServer.Width = 52
        '
        'sbpSEHK
        '
        Me.sbpSEHK.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.sbpSEHK.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.sbpSEHK.Text = "S"
        Me.sbpSEHK.Width = 52
        '
        'sbpHKFE
        '
        Me.sbpHKFE.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.sbpHKFE.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.sbpHKFE.Text = "H"
        Me.sbpHKFE.Width = 52
        '
        'sbpPATS
        '
        Me.sbpPATS.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.sbpPATS.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.sbpPATS.Text = "P"
        Me.sbpPATS.Width = 52
        '
        'sbpSIMEX
        '
        Me.sbpSIMEX.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.sbpSIMEX.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.sbpSIMEX.Text = "X"
        Me.sbpSIMEX.Width = 52
        '
        'sbpSTKADV
        '
        Me.sbpSTKADV.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.sbpSTKADV.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.sbpSTKADV.Text = "SO"
        Me.sbpSTKADV.Width = 52
        '
        'sbpFUTADV
        '
        Me.sbpFUTADV.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.sbpFUTADV.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.sbpFUTADV.Text = "LFO"
        Me.sbpFUTADV.Width = 52
        '
        'sbpFFADV
        '
        Me.sbpFFADV.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.sbpFFADV.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.sbpFFADV.Text = "FFO"
        Me.sbpFFADV.Width = 52
        '
        'sbpOption
        '
        Me.sbpOption.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.sbpOption.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.sbpOption.Text = "OP"
        Me.sbpOption.Width = 52
        '
        'sbpOPTADV
        '
        Me.sbpOPTADV.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.sbpOPTADV.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.sbpOPTADV.Text = "OPO"
        Me.sbpOPTADV.Width = 52
        '
        'tmrSysTime
        '
        Me.tmrSysTime.Interval = 500
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 13)
        Me.BackColor = System.Drawing.Color.Honeydew
        Me.ClientSize = New System.Drawing.Size(536, 394)
        Me.Controls.Add(Me.sbMain)
        Me.Controls.Add(Me.cplIconList)
        Me.Controls.Add(Me.tabMain)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.Name = "frmMain"
        Me.Text = "frmMain"
        Me.TopMost = True
        Me.pnlIconList.ResumeLayout(False)
        Me.tabMain.ResumeLayout(False)
        Me.tpStock.ResumeLayout(False)
        Me.tpStockOptions.ResumeLayout(False)
        Me.tpFuturesOptions.ResumeLayout(False)
        Me.tpForeignFutures.ResumeLayout(False)
        Me.cplIconList.ResumeLayout(False)
        CType(Me.sbpWebServer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpSEHK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpHKFE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpPATS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpSIMEX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpSTKADV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpFUTADV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpFFADV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpOption, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpOPTADV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
