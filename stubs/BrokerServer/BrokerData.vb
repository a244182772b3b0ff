' Stand-in for the broker's back-office data, part of BrokerServer (not the broker's code): the small
' plain-text tables of the data folder (one record a line, fields split by "|", "#" starts a comment;
' settings.txt holds key=value lines). data/README.txt names the tables. A file changed while the
' server runs is read again at its next use.
Imports System.Globalization

Public Class BrokerData
    Public ReadOnly Folder As String
    Private ReadOnly tables As New Dictionary(Of String, List(Of String()))(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly settings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly readAt As New Dictionary(Of String, Date)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(ByVal dataDir As String)
        Folder = dataDir
        ReadSettings()
    End Sub

    Private Sub ReadSettings()
        settings.Clear()
        For Each line As String In ReadLines("settings.txt")
            Dim i As Integer = line.IndexOf("="c)
            If i > 0 Then settings(line.Substring(0, i).Trim()) = line.Substring(i + 1).Trim()
        Next
    End Sub

    Private Function ReadLines(ByVal name As String) As List(Of String)
        Dim lines As New List(Of String)
        Dim file As String = Path.Combine(Folder, name)
        readAt(name) = IO.File.GetLastWriteTimeUtc(file)
        If Not IO.File.Exists(file) Then Return lines
        For Each line As String In IO.File.ReadAllLines(file, Encoding.UTF8)
            If line.Trim() <> "" AndAlso Not line.TrimStart().StartsWith("#") Then lines.Add(line)
        Next
        Return lines
    End Function

    ' The rows of table "name" (file name.txt), each cut into its trimmed fields.
    Public Function Table(ByVal name As String) As List(Of String())
        SyncLock tables
            If Not tables.ContainsKey(name) OrElse Changed(name & ".txt") Then
                Dim rows As New List(Of String())
                For Each line As String In ReadLines(name & ".txt")
                    rows.Add(Array.ConvertAll(line.Split("|"c), Function(f) f.Trim()))
                Next
                tables(name) = rows
            End If
            Return tables(name)
        End SyncLock
    End Function

    ' The first row of the table whose field col equals value (ignoring case), or Nothing.
    Public Function Find(ByVal name As String, ByVal col As Integer, ByVal value As String) As String()
        For Each row As String() In Table(name)
            If row.Length > col AndAlso String.Equals(row(col), value, StringComparison.OrdinalIgnoreCase) Then Return row
        Next
        Return Nothing
    End Function

    ' Whether the file was written since it was read.
    Private Function Changed(ByVal name As String) As Boolean
        Return IO.File.GetLastWriteTimeUtc(Path.Combine(Folder, name)) <> readAt(name)
    End Function

    Public Function Setting(ByVal key As String, Optional ByVal defaultValue As String = "") As String
        SyncLock tables
            If Changed("settings.txt") Then ReadSettings()
            Return If(settings.ContainsKey(key), settings(key), defaultValue)
        End SyncLock
    End Function

    Public Shared Function Num(ByVal s As String) As Double
        Dim d As Double
        If Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
        Return 0
    End Function
End Class
