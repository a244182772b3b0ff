' Keeps process IDs as named values under one registry key in HKEY_LOCAL_MACHINE and lists other
' running processes by name. Writing creates the key path if needed before opening it writable;
' reading opens it read-only and never creates it.
Imports Microsoft.Win32

Module modProcess

    Private Sub createRegistryKey()
        ' Opens each level, creating it only when missing.
        Dim subKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Example Brokerage")
        If IsNothing(subKey) Then
            ' key not found - create key 
            subKey = Registry.LocalMachine.CreateSubKey("Software\Example Brokerage")
        End If
        If Not IsNothing(subKey) Then subKey.Close()

        subKey = Registry.LocalMachine.OpenSubKey("Software\Example Brokerage\Excel RealTime")
        If IsNothing(subKey) Then
            ' key not found - create key 
            subKey = Registry.LocalMachine.CreateSubKey("Software\Example Brokerage\Excel RealTime")
        End If
        If Not IsNothing(subKey) Then subKey.Close()
    End Sub

    Public Sub writeProcessIDToRegistry(ByVal key As String, ByVal id As Int32)
        ' Ensures the key exists, since the writable open below returns Nothing for a missing key.
        createRegistryKey()
        Dim subKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Example Brokerage\Excel RealTime", True)
        Try
            subKey.SetValue(key, id)
        Finally
            subKey.Close()
        End Try
    End Sub
    Public Function getProcessIDFromRegistry(ByVal key As String) As Int32
        Dim iID As Int32
        Dim subKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Example Brokerage\Excel RealTime", False)
        ' A missing key yields 0; a missing value gives Nothing, which converts to 0.
        If IsNothing(subKey) Then Return 0
        iID = subKey.GetValue(key)
        subKey.Close()
        Return iID
    End Function

    Public Function getProcessList(ByVal processName() As String) As Collection
        Dim hCollection, hOutCollection As New Collection
        Dim iSelfID As Process = Process.GetCurrentProcess
        Try
            For a As Integer = 0 To processName.Length - 1
                Dim pList As Process() = Process.GetProcessesByName(processName(a))
                If pList.Length > 0 Then
                    For x As Integer = 0 To pList.Length - 1
                        ' Skips the calling process; a name listed twice adds its processes twice.
                        If pList(x).Id <> iSelfID.Id Then
                            hCollection.Add(pList(x))
                        End If
                    Next
                End If
            Next
            getProcessList = hCollection
        Catch ex As Exception
            getProcessList = New Collection
        End Try
    End Function


End Module
