' Holds the shared constants and module-level settings that the rest of the program reads:
' category, contract and role codes, status strings, DDE command and parameter names, folder and
' file names, number formats, delimiters and colours. Const members are fixed at compile time. The
' feed folders, delimiters and colours are Public fields that any code can reassign at runtime.
' Order recovery splits service replies on DELIMITER, so the delimiter text must match the data
' the services send.
Imports System
Imports System.Collections.ArrayList
Imports System.Collections.CollectionBase
Imports System.Collections.Comparer
Imports System.Collections.Queue
Imports System.Collections.SortedList
Imports System.Collections.Stack
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Math
Imports System.Web
Imports System.Xml.XPath
Imports Microsoft.VisualBasic
Module modConst
   Public Const APP_NAME As String = "Excel RealTime"
    Public Const APP_SHORT_NAME As String = "EX.RT"

    ''' <summary>
    ''' Instrument category codes run from 1 to 4, and no category uses zero.
    ''' </summary>
    Public Const CAT_STOCK As Integer = 1
    Public Const CAT_STOCK_OPTIONS As Integer = 2
    Public Const CAT_LOCAL_FUTURES As Integer = 3
    Public Const CAT_FOREIGN_FUTURES As Integer = 4

    ''' <summary>
    ''' These are culture names in the older .NET neutral form, so Traditional and Simplified
    ''' Chinese are zh-CHT and zh-CHS rather than region-based names.
    ''' </summary>
    Public Const LANG_ENG As String = "en"
    Public Const LANG_CHT As String = "zh-CHT"
    Public Const LANG_CHS As String = "zh-CHS"

    Public Const SPREADSHEET_EXCEL As Integer = 0
    Public Const SPREADSHEET_OPEN_OFFICE As Integer = 1
    ''' <summary>
    ''' Hide is 1 and show is 0, so this value cannot be read as a boolean that means shown.
    ''' </summary>
    Public Const ICON_LIST_HIDE As Integer = 1
    Public Const ICON_LIST_SHOW As Integer = 0

    Public Const FULL_HEIGHT As Integer = 752
    Public Const FULL_WIDTH As Integer = 1024

    Public Const STATUS As String = "STATUS"

    ''' <summary>
    ''' The CAL_ codes are bare index names, while the _INDEX constants below carry a suffix, so the
    ''' two sets cannot be swapped for each other as keys.
    ''' </summary>
    Public Const CAL_HSI As String = "HSI"
    Public Const CAL_HHI As String = "HHI"

    Public Const HSI_INDEX As String = "HSI_INDEX"
    Public Const HHI_INDEX As String = "HHI_INDEX"
    Public Const VHS_INDEX As String = "VHS_INDEX"

    ''' <summary>
    ''' Contract type codes leave gaps: 1 to 3 are local, 10 is foreign and 99 is the catch-all. Any
    ''' new code must avoid these values.
    ''' </summary>
    Public Const CONTRACT_TYPE_LOCAL_FUTURES As Integer = 1
    Public Const CONTRACT_TYPE_LOCAL_INDEX As Integer = 2
    Public Const CONTRACT_TYPE_LOCAL_STOCK_FUTURES As Integer = 3
    Public Const CONTRACT_TYPE_FOREIGN_FUTURES As Integer = 10
    Public Const CONTRACT_TYPE_OTHERS As Integer = 99

    ''' <summary>
    ''' The folder names start with a backslash but the three file names below do not, so a
    ''' separator must be added when a folder and a file name are joined.
    ''' </summary>
    Public Const PATH_CONFIG As String = "\CONFIG"
    Public Const PATH_DATA As String = "\DATA"
    Public Const PATH_LOG As String = "\Log"
    Public Const PATH_SETTING As String = "SETTING.CFG"
    Public Const PATH_DEFINE As String = "DEFINE.DAT"
    Public Const PATH_C1FGLAYOUT As String = "C1FGLAYOUT.CFG"

    ''' <summary>
    ''' Eight digits with no separators: two-digit month, two-digit day, then four-digit year.
    ''' </summary>
    Public Const DATE_FORMAT As String = "MMddyyyy"
    ''' <summary>
    ''' Prints thousands grouping with two or three decimals, so 1234.5 becomes 1,234.50 and
    ''' 1234.567 stays 1,234.567.
    ''' </summary>
    Public Const PRC_FORMAT As String = "#,##0.00#"
    ''' <summary>
    ''' Prints four or five decimals, so 0.12 becomes 0.1200 and 0.123456 rounds to 0.12346.
    ''' </summary>
    Public Const DVD_FORMAT As String = "#,##0.0000#"


    ''' <summary>
    ''' Role codes are not in rank order: client is 1, AE is 2 and dealer is 3. Order recovery
    ''' treats every value other than USER_SUPER as a restricted user.
    ''' </summary>
    Public Const USER_SUPER As Integer = 0
    Public Const USER_DEALER As Integer = 3
    Public Const USER_AE As Integer = 2
    Public Const USER_CLIENT As Integer = 1

    'login status
    Public Const LOGIN_PASS As String = "P"
    Public Const LOGIN_FAIL As String = "F"
    Public Const LOGIN_DOUBLE As String = "X"
    Public Const LOGIN_SUSPEND As String = "S"

    'location code
    Public Const LOCATION_H_OFFICE As String = "H"
    Public Const LOCATION_INTERNET As String = "I"
    Public Const LOCATION_BRANCH_OFFICE As String = "B"
    Public Const LOCATION_BRANCH_SHATIN As String = "S"
    Public Const LOCATION_BRANCH_CENTRAL As String = "C"

    'DDE response
    Public Const DDE_RESPONSE_SUCCESS As String = "COMMAND_SUCCESS"
    Public Const DDE_RESPONSE_FAIL As String = "COMMAND_FAIL"

    'command name
    Public Const DDE_CMD_LOGIN As String = "LOGIN"
    Public Const DDE_CMD_TRADESTOCK As String = "TRADESTOCK"
    Public Const DDE_CMD_TRADESTOCKOPTIONS As String = "TRADESTOCKOPTIONS"
    Public Const DDE_CMD_TRADETORRITO As String = "TRADETORRITO"
    Public Const DDE_CMD_TRADEFFUTURES As String = "TRADEFFUTURES"
    Public Const DDE_CMD_REDUCESTOCK As String = "REDUCESTOCK"
    Public Const DDE_CMD_REDUCESTOCKOPTIONS As String = "REDUCESTOCKOPTIONS"
    Public Const DDE_CMD_REDUCETORRITO As String = "REDUCETORRITO"
    Public Const DDE_CMD_WITHDRAWFFUTURES As String = "WITHDRAWFFUTURES"
    Public Const DDE_CMD_MODIFYSTOCK As String = "MODIFYSTOCK"
    Public Const DDE_CMD_RECOVERALLSTOCKORDERS As String = "RECOVERALLSTOCKORDERS"
    Public Const DDE_CMD_RECOVERALLSTOCKCCORDERS As String = "RECOVERALLSTOCKCCORDERS"
    Public Const DDE_CMD_RECOVERALLTORRITOORDERS As String = "RECOVERALLTORRITOORDERS"
    Public Const DDE_CMD_RECOVERALLFFUTURESORDERS As String = "RECOVERALLFFUTURESORDERS"
    Public Const DDE_CMD_STOCKGETPOSITIONBYACCT As String = "STOCKGETPOSITIONBYACCT"
    Public Const DDE_CMD_REFRESHDATA As String = "REFRESHDATA"
    ''' <summary>
    ''' The command text is "GETMINUTEHISTTORRITO", whose word order differs from the constant
    ''' name; cells must use the text.
    ''' </summary>
    Public Const DDE_CMD_GETHISTMINUTETORRITO As String = "GETMINUTEHISTTORRITO"
    Public Const DDE_CMD_QUOTEREQUESTSTOCKOPTIONS As String = "QUOTEREQUESTSTOCKOPTIONS"
    Public Const DDE_CMD_RECOVERALLSTOCKOPTIONSORDERS As String = "RECOVERALLSTOCKOPTIONSORDERS"
    Public Const DDE_CMD_STOCKOPTIONSGETPOSITIONBYACCT As String = "STOCKOPTIONSGETPOSITIONBYACCT"
    Public Const DDE_CMD_TORRITOGETPOSITIONBYACCT As String = "TORRITOGETPOSITIONBYACCT"
    Public Const DDE_CMD_FFUTURESGETPOSITIONBYACCT As String = "FFUTURESGETPOSITIONBYACCT"
    Public Const DDE_CMD_MONITORCODE As String = "MONITORCODE"

    Public Const DDE_CMD_STOCKGETBALANCEBYACCT As String = "STOCKGETBALANCEBYACCT"
    Public Const DDE_CMD_TORRITOGETBALANCEBYACCT As String = "TORRITOGETBALANCEBYACCT"
    Public Const DDE_CMD_FFUTURESGETBALANCEBYACCT As String = "FFUTURESGETBALANCEBYACCT"
    Public Const DDE_CMD_STOCKOPTIONSGETBALANCEBYACCT As String = "STOCKOPTIONSGETBALANCEBYACCT"


    'parameter name
    Public Const DDE_PARAM_ID As String = "ID"
    Public Const DDE_PARAM_PW As String = "PW"
    Public Const DDE_PARAM_CH As String = "CH"
    Public Const DDE_PARAM_Accode As String = "Accode"
    Public Const DDE_PARAM_Code As String = "Code"
    Public Const DDE_PARAM_Side As String = "Side"
    Public Const DDE_PARAM_Qty As String = "Qty"
    Public Const DDE_PARAM_Price As String = "Price"
    Public Const DDE_PARAM_OpenClose As String = "OpenClose"
    Public Const DDE_PARAM_OrderNo As String = "OrderNo"
    Public Const DDE_PARAM_WithdrawBy As String = "WithdrawBy"
    Public Const DDE_PARAM_Filename As String = "Filename"
    Public Const DDE_PARAM_T1Order As String = "T1Order"
    Public Const DDE_PARAM_SettleCur As String = "SettleCur"
    Public Const DDE_PARAM_Type As String = "Type"
    Public Const DDE_PARAM_Product As String = "Product"
    Public Const DDE_PARAM_Days As String = "Days"

    'Trading Status Changed to
    Public Const TRADING_STATUS_OI As String = "OI"
    Public Const TRADING_STATUS_NC As String = "NC"
    Public Const TRADING_STATUS_CT As String = "CT"
    Public Const TRADING_STATUS_DC As String = "DC"
    Public Const TRADING_STATUS_BL As String = "BL"
    Public Const TRADING_STATUS_CL As String = "CL"
    Public Const TRADING_STATUS_EI As String = "EI"
    Public Const TRADING_STATUS_FP As String = "FP"
    Public Const TRADING_STATUS_FR As String = "FR"
    Public Const TRADING_STATUS_MA As String = "MA"
    Public Const TRADING_STATUS_OC As String = "OC"
    Public Const TRADING_STATUS_SI As String = "SI"
    Public Const TRADING_STATUS_NO As String = "NO"

    'Ord Err Code
    Public Const ORD_ERR_ACCODE As String = "accode_err"
    Public Const ORD_ERR_INPUTER As String = "inputer_err"
    Public Const ORD_ERR_SCTYCODE As String = "sctycode_err"
    Public Const ORD_ERR_MARKET As String = "market_err"
    Public Const ORD_ERR_STATUS As String = "status_err"
    Public Const ORD_ERR_SIDE As String = "side_err"
    Public Const ORD_ERR_MISC As String = "misc_err"

    'FATS FFUtures status
    Public Const FF_PE As String = "PE"
    Public Const FF_OP As String = "OP"
    Public Const FF_OR As String = "OR"
    Public Const FF_PD As String = "PD"
    Public Const FF_DN As String = "DN"
    Public Const FF_PW As String = "PW"
    Public Const FF_WP As String = "WP"
    Public Const FF_WD As String = "WD"
    Public Const FF_RJ As String = "RJ"

    ' EX.RT status (order status)
    Public Const PEND_APP As String = "PENDING_APPROVE"
    ''' <summary>
    ''' PENDING has the same text as ORD_PENDING below, and DONE the same as ORD_DONE, so a bare
    ''' string cannot show whether it is an order status or a tooltip code.
    ''' </summary>
    Public Const PENDING As String = "PENDING"
    Public Const ORD_REC As String = "ORDER_RECEIVED"
    Public Const OUTSTANDING As String = "OUTSTANDING"
    Public Const PART_DN As String = "PARTIAL_DONE"
    Public Const DONE As String = "DONE"
    Public Const PEND_WITH As String = "PENDING_WITHDRAW"
    Public Const WITHDRAW As String = "WITHDRAW"
    Public Const REJECT As String = "REJECTED"
    Public Const CANCEL As String = "CANCELLED"
    Public Const FINISH As String = "FINISH"

    'Order ToolTips 
    Public Const ORD_RECEIVE_OK As String = "RECEIVE_OK"
    Public Const ORD_PENDING As String = "PENDING"
    Public Const ORD_INPUT_OK As String = "INPUT_OK"
    Public Const ORD_MODIFY_OC As String = "MODIFY_OC"
    Public Const ORD_MODIFY_OK As String = "MODIFY_OK"
    Public Const ORD_MODIFY_RJ As String = "MODIFY_RJ"
    Public Const ORD_CANCEL_OK As String = "CANCEL_OK"
    Public Const ORD_CANCEL_RJ As String = "CANCEL_RJ"
    Public Const ORD_REJECT As String = "REJECT"
    Public Const ORD_DONE As String = "DONE"

    'position key
    Public Const POS_STK_KEY As String = "StkPos"
    Public Const POS_LF_KEY As String = "FutPos"
    Public Const POS_FF_KEY As String = "FFPos"
    Public Const POS_OPT_KEY As String = "StkOptPos"

    'position max row
    Public Const POS_STK_MAX_ROW As Integer = 200
    ''' <summary>
    ''' Local futures, foreign futures and stock option positions are each capped at 50 rows,
    ''' against 200 for stock positions.
    ''' </summary>
    Public Const POS_LF_MAX_ROW As Integer = 50
    Public Const POS_FF_MAX_ROW As Integer = 50
    Public Const POS_OPT_MAX_ROW As Integer = 50

    'balance key
    Public Const BAL_STK_KEY As String = "StkBal"
    ''' <summary>
    ''' Balance keys follow the position keys in the same order, with Bal in place of Pos.
    ''' </summary>
    Public Const BAL_LF_KEY As String = "FutBal"
    Public Const BAL_FF_KEY As String = "FFBal"
    Public Const BAL_OPT_KEY As String = "StkOptBal"

    'Market Code 
    Public Const MARKET_SHENZHEN As String = "SZ"
    ''' <summary>
    ''' Order recovery compares a CC stock's looked-up market with this database code. When they
    ''' match, it appends the literal .SZ to the code, which is MARKET_SHENZHEN's text after a dot.
    ''' </summary>
    Public Const DB_MARKET_SHENZHEN As String = "ASZR"

    ''' <summary>
    ''' These feed folders are Public fields, not constants, and can be reassigned at runtime. Each
    ''' has a leading and a trailing backslash so it fits between a base path and a file name.
    ''' STKADV and STKADVCC share the STKADVNET parent folder.
    ''' </summary>
    Public HKFEFeed As String = "\RealTime\HKFEFeed\"
    Public SEHKFeed As String = "\RealTime\SEHKFeed\"
    Public CCSEHKFeed As String = "\RealTime\CCSEHKFeed\"
    Public PATSFeeder As String = "\RealTime\PATSFeeder\"
    Public SIMEXFeeder As String = "\RealTime\FFFeed\"
    Public STKADV As String = "\RealTime\STKADVNET\STKADV25\"
    Public STKADVCC As String = "\RealTime\STKADVNET\STKADVCC\"
    Public FUTADV As String = "\RealTime\FUTADVNET\"
    Public FUTADVGAME As String = "\RealTime\FUTADVGAM\"
    Public FFADV As String = "\RealTime\FFADVNET\"
    Public MAINIndex As String = "\RealTime\MAINIndex\"
    ''' <summary>
    ''' Unlike its neighbours, this is a bare name with no backslashes.
    ''' </summary>
    Public StockOptionAlias As String = "StockOption"
    Public OPTADV As String = "\RealTime\OPTADV\"

    ''' <summary>
    ''' These are multi-character field separators. RecoverStkOrders replaces DELIMITER with Chr(4)
    ''' and splits on that one character, so a field that itself contains ~:~ would be cut into two
    ''' fields.
    ''' </summary>
    Public DELIMITER As String = "~:~"
    Public DELIMITER2 As String = "~%~"

    ''' <summary>
    ''' FromArgb with three arguments sets full alpha, so these colours are opaque.
    ''' </summary>
    Public COLOR_EXCEL As Color = Color.FromArgb(0, 192, 128)
    Public COLOR_OPENOFFICE As Color = Color.FromArgb(192, 192, 255)
    Public COLOR_ICON_HIGHLIGHT As Color = Color.Gold
    Public COLOR_ICON_NOT_HIGHLIGHT As Color = Color.SeaShell
    Public COLOR_ICON_SPREADSHEET_HIGHLIGHT As Color = Color.MediumSeaGreen
    Public COLOR_ICON_SPREADSHEET_NOT_HIGHLIGHT As Color = Color.MintCream
    Public COLOR_ICON_YELLOW_HIGHLIGHT As Color = Color.FromArgb(255, 255, 128)
    Public COLOR_ICON_YELLOW_NOT_HIGHLIGHT As Color = Color.Ivory
    Public COLOR_ICON_CLOCK_HIGHLIGHT As Color = Color.LightPink
    Public COLOR_ICON_CLOCK_NOT_HIGHLIGHT As Color = Color.LavenderBlush
    Public COLOR_STATUS_CONNECTED As Color = Color.OrangeRed
    Public COLOR_STATUS_NOT_CONNECTED As Color = Color.DarkSeaGreen
    Public COLOR_WHITE As Color = Color.White
    Public COLOR_ALT_GREEN As Color = Color.FromArgb(192, 255, 192)

    Public Const MAX_HIST_DAYBACK_DAYS As Integer = 14
End Module
