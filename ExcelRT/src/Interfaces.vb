''' <summary>
''' Declares shared data shapes and callback contracts. PMPtopic pairs a topic name with its
''' field-ID JSON for a query, and PMPFieldPair holds one field's ID and value. The interfaces
''' declare update callbacks keyed by feeder, key and fid or by DDE topic and item, text and list
''' refresh hooks, and mappings from a key and cell position to Excel or Calc strings.
''' </summary>
Public Structure PMPtopic
    Public topicName As String
    Public fidJson As String
End Structure

Public Structure PMPFieldPair
    Public fieldID As String
    Public fieldValue As String
End Structure

Public Interface iRequester

    Sub updateCallback(ByVal feeder As String, ByVal key As String, ByVal fid As String, ByVal value As String)

End Interface

Public Interface iSetText
    Sub setText()
End Interface

Public Interface iRefreshList
    Sub refreshList()
    Sub monitorAllList(ByVal list As ArrayList)
    Sub unMonitorAllList(ByVal list As ArrayList)
End Interface

Public Interface iDDEStringMap
    Function mapExcel(ByVal key As String, ByVal row As Integer, ByVal col As Integer) As String
    Function mapCalc(ByVal key As String, ByVal row As Integer, ByVal col As Integer) As String
End Interface

Public Interface iDDEhWnd
    Sub updateCallback(ByVal Topic As String, ByVal Item As String, ByVal Value As String)
End Interface
