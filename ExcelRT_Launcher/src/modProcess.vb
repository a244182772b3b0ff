Imports Microsoft.VisualBasic
Imports System.Diagnostics
Imports Microsoft.Win32
Imports System

Module modProcess
    ''' <summary>
    ''' Makes sure the product key and its parent exist under HKLM, creating each missing level and
    ''' closing every handle. This needs write access to HKLM.
    ''' </summary>
    Private Sub createRegistryKey()
        Dim regKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Example Brokerage")
        If IsNothing(regKey) Then
            regKey = Registry.LocalMachine.CreateSubKey("Software\Example Brokerage")
        End If
        If Not IsNothing(regKey) Then regKey.Close()

        regKey = Registry.LocalMachine.OpenSubKey("Software\Example Brokerage\Excel RealTime")
        If IsNothing(regKey) Then
            regKey = Registry.LocalMachine.CreateSubKey("Software\Example Brokerage\Excel RealTime")
        End If
        If Not IsNothing(regKey) Then regKey.Close()
    End Sub

    ''' <summary>
    ''' Stores the process ID under a value named by key. The launcher writes its ID on first
    ''' activation and -1 on close.
    ''' </summary>
    Public Sub writeProcessIDToRegistry(ByVal key As String, ByVal id As Integer)

        createRegistryKey()
        Dim regKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Example Brokerage\Excel RealTime", True)

        Try
            regKey.SetValue(key, id)
        Finally
            regKey.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns 0 when the key is missing. A missing value also reads as 0, because CInt(Nothing) is
    ''' 0.
    ''' </summary>
    Public Function getProcessIDFromRegistry(ByVal key As String) As Integer
        Dim regKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Example Brokerage\Excel RealTime", False)

        If IsNothing(regKey) Then Return 0
        Try
            getProcessIDFromRegistry = CInt(regKey.GetValue(key))
        Finally
            regKey.Close()
        End Try

    End Function

    ''' <summary>
    ''' Collects processes matching any of the names, except the current process, into a 1-based
    ''' Collection. Any exception yields an empty collection, which ends Load's kill loop.
    ''' </summary>
    Public Function getProcessList(ByVal processName() As String) As Collection
        Dim processList As New Collection
        Dim currentProcess As Process = Process.GetCurrentProcess()
        Dim processes() As Process
        Dim i, j As Integer

        Try
            For i = 0 To processName.Length - 1
                processes = Process.GetProcessesByName(processName(i))

                If processes.Length > 0 Then
                    For j = 0 To processes.Length - 1
                        If processes(j).Id <> currentProcess.Id Then
                            processList.Add(processes(j))
                        End If
                    Next
                End If
            Next

            getProcessList = processList
        Catch ex As Exception
            getProcessList = New Collection
        End Try
    End Function

End Module
