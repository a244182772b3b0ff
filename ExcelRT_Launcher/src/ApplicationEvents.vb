Namespace My
    ' The launcher's start: frmLauncher, or frmCloseProcess when started with the single argument -close.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            If Me.CommandLineArgs.Count = 1 AndAlso Me.CommandLineArgs(0) = "-close" Then
                Me.MainForm = New frmCloseProcess
            Else
                Me.MainForm = New frmLauncher
            End If
        End Sub
    End Class
End Namespace
