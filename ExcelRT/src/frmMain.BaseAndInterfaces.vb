#Region " Imports "

Imports ExcelRT.ExcelInstanceGroup
Imports ExcelRT.RTDGroup
Imports ExcelRT.RegistryEntry

#End Region

Partial Public Class frmMain
    Inherits ExcelRT.frmTransparentMoveResize
    Implements iSetText, iRequester

#Region " Control Generated Codes "

#End Region

End Class
