''' <summary>
''' The spreadsheet that drag-and-drop links are written for; the values are those of
''' SPREADSHEET_EXCEL and SPREADSHEET_OPEN_OFFICE, which the Integer spreadSheet setting holds.
''' </summary>
Public Enum DDESpreadSheet As Integer
    Excel = SPREADSHEET_EXCEL
    CALC = SPREADSHEET_OPEN_OFFICE
End Enum
