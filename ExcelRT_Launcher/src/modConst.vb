''' <summary>
''' Shared constants: application long and short names, a three-character delimiter string, and a
''' 1024 by 752 full size.
''' </summary>
Module modConst

    Public Const APP_NAME As String = "Excel RealTime"
    Public Const APP_SHORT_NAME As String = "EX.RT"

    Public Const DELIMITER As String = "~:~"


    Public Const FULL_WIDTH As Integer = 1024
    Public Const FULL_HEIGHT As Integer = 752

End Module
