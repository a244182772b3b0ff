' Declares the main window of ExcelRT as a partial class: the controls and menus it hosts, two
' Win32 clock functions, and four parallel sets of update state named STK, FUT, FF and OPT.
' frmMain derives from frmTransparentMoveResize and implements iSetText and iRequester. Each set
' pairs a Shared mutex with a per-instance string buffer, a blocked flag, a field-ID array and a
' request-key collection. Construction calls InitializeComponent, and Dispose releases the
' components container before passing control to the base class.
#Region "Imports"
Imports System.Threading
Imports System.Collections.Specialized
#End Region

#Region "Delegates/Events"
#End Region

Partial Public Class frmMain
    Inherits ExcelRT.frmTransparentMoveResize
    Implements iSetText, iRequester

    ''' <summary>
    ''' Declared WithEvents, so any handler with a Handles clause for one of these fields is
    ''' attached or detached automatically whenever that field is assigned.
    ''' </summary>
    Friend WithEvents pnlIconList As System.Windows.Forms.Panel
    ''' <summary>
    ''' Unlike tmrCheckConnect and tmrSysTime, which are Forms timers raised on the UI thread, this
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread unless its SynchronizingObject is
    ''' set, so handler code that touches controls needs Invoke or that property.
    ''' </summary>
    Public WithEvents tmrRefresh As System.Timers.Timer
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSeperate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLoadList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveAsList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSeperate2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLanguage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLangENG As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLangCHT As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLangCHS As System.Windows.Forms.MenuItem
    Friend WithEvents btnNewList As System.Windows.Forms.Button
    Friend WithEvents btnLoadList As System.Windows.Forms.Button
    Friend WithEvents tmrCheckConnect As System.Windows.Forms.Timer
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents ttpIconList As System.Windows.Forms.ToolTip
    Friend WithEvents btnSATSConnected As System.Windows.Forms.Button
    Friend WithEvents btnFATSConnected As System.Windows.Forms.Button
    Friend WithEvents btnOATSConnected As System.Windows.Forms.Button
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tpStock As System.Windows.Forms.TabPage
    Friend WithEvents ctlStock As ctlStock
    Friend WithEvents cplIconList As Salamander.Windows.Forms.CollapsiblePanel
    Friend WithEvents fioFileOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents fioFileSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnSaveAsList As System.Windows.Forms.Button
    Friend WithEvents btnNewExcel As System.Windows.Forms.Button
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewExcel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewCalc As System.Windows.Forms.MenuItem
    Friend WithEvents btnNewCalc As System.Windows.Forms.Button
    Friend WithEvents btnMinimize As System.Windows.Forms.Button
    Friend WithEvents mnuSeperate3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExcelType As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCalcType As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDragDropType As System.Windows.Forms.MenuItem
    Friend WithEvents btnSetting As System.Windows.Forms.Button
    Friend WithEvents mnuSeperate4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSetting As System.Windows.Forms.MenuItem
    Friend WithEvents tpFuturesOptions As System.Windows.Forms.TabPage
    Friend WithEvents cttorriToOptions As cttorriToOptions
    Friend WithEvents tpStockOptions As System.Windows.Forms.TabPage
    Friend WithEvents ctlStockOptions As ctlStockOptions
    Friend WithEvents tpForeignFutures As System.Windows.Forms.TabPage
    Friend WithEvents ctlForeignFutures As ctlForeignFutures
    Friend WithEvents btnClock As System.Windows.Forms.Button
    Friend WithEvents mnuClock As System.Windows.Forms.MenuItem
    Friend WithEvents sbMain As System.Windows.Forms.StatusBar
    Friend WithEvents sbpWebServer As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpSEHK As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpHKFE As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpPATS As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpSIMEX As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpSTKADV As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpFUTADV As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpFFADV As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpOption As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpOPTADV As System.Windows.Forms.StatusBarPanel
    Friend WithEvents tmrSysTime As System.Windows.Forms.Timer

    ''' <summary>
    ''' Both take the SYSTEMTIME structure ByRef, so Windows reads or fills the caller's variable in
    ''' place. The Win32 functions work in UTC, not local time, and return nonzero on success and
    ''' zero on failure.
    ''' </summary>
    Private Declare Function GetSystemTime Lib "kernel32.dll" (ByRef stru As SYSTEMTIME) As Integer
    Private Declare Function SetSystemTime Lib "kernel32.dll" (ByRef stru As SYSTEMTIME) As Integer

    ''' <summary>
    ''' Shared, so each mutex is a single object for the process and is the same across every
    ''' frmMain instance, while the buffers and flags below belong to each instance. The
    ''' parameterless constructor creates each mutex unowned.
    ''' </summary>
    Public Shared muxUpdateSTKBuffer As New Mutex
    Public Shared muxUpdateFUTBuffer As New Mutex
    Public Shared muxUpdateFFBuffer As New Mutex
    Public Shared muxUpdateOPTBuffer As New Mutex

    ''' <summary>
    ''' StringCollection keeps insertion order, accepts duplicates and Nothing, and does no locking
    ''' of its own.
    ''' </summary>
    Private updateSTKBuffer As New StringCollection
    ''' <summary>
    ''' Public and initially False; the FUT, FF and OPT flags below follow the same pattern.
    ''' </summary>
    Public updateSTKBlocked As Boolean = False

    Private updateFUTBuffer As New StringCollection
    Public updateFUTBlocked As Boolean = False

    Private updateFFBuffer As New StringCollection
    Public updateFFBlocked As Boolean = False

    Private updateOPTBuffer As New StringCollection
    Public updateOPTBlocked As Boolean = False

    ''' <summary>
    ''' Each array starts with the single entry "P1", so its Length is 1, not zero, until something
    ''' assigns a new array.
    ''' </summary>
    Public requestingSTKFIDs() As String = {"P1"}
    Public requestingFUTFIDs() As String = {"P1"}
    Public requestingFFFIDs() As String = {"P1"}
    Public requestingOPTIDs() As String = {"P1"}

    ''' <summary>
    ''' Created empty along with the form; the four key collections are Public, so other classes can
    ''' add or read request keys directly.
    ''' </summary>
    Public requestOPTKeys As New StringCollection
    Public requestSTKKeys As New StringCollection
    Public requestFUTKeys As New StringCollection
    Public requestFFKeys As New StringCollection

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' MyBase.New runs first so the base form is fully constructed before InitializeComponent works
    ''' on this instance.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' When disposing is False (the finalizer path) the components container is left alone, since
    ''' managed objects may already be finalized; MyBase.Dispose runs in both cases so the base form
    ''' always releases its own resources.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
