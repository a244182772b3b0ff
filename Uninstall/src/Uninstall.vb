' Starts Windows Installer to remove the product with the given code, then exits.
Imports System.Diagnostics
Imports System.Environment

Module Uninstall

    Sub Main()
        Dim Uninstall As Process = New Process
        ' IndexOf gives -1 when absent, so this runs unless the string starts with "NT 5".
        If OSVersion.ToString.IndexOf("NT 5") <> 0 Then
            Process.Start("msiexec", "/X{C0E84F47-7F5B-45CB-8245-CA728596FD73}")
        End If
        Uninstall.Close()
    End Sub

End Module
