' Sets the calling thread's UI culture from a culture name like "de-DE".
Imports System.Globalization
Imports System.Threading
Module modLang
    Public Sub setUICulture(ByVal selectedLanguage As String)
        Thread.CurrentThread.CurrentUICulture = New CultureInfo(selectedLanguage)
    End Sub
End Module
