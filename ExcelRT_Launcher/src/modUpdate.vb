Imports System.IO

Module modUpdate
    ''' <summary>
    ''' Parallel arrays indexed by file. They are filled by whichever version check ran last and
    ''' read by downloadFiles and runFiles.
    ''' </summary>
    Public filesDownloadPath(), filesName(), filesDirectory() As String
    Public filesSizeFromServer(), filesSize() As Long

    Public Function isUpdateRequired() As Boolean
        Try
            Dim file As FileVersionInfo = FileVersionInfo.GetVersionInfo(Application.StartupPath & "\Excel RealTime.exe")
            Dim sLatestInfo As String = modGlobal.DDESws.GetLatestInfo("Excel RealTime")
            Dim sReturn() As String = Split(sLatestInfo, "~:~")
            Dim sLatestVer As String = sReturn(0)
            Dim sLatestVerArray() As String = Split(sLatestVer, ".")
            Dim i As Integer
            Dim filesDirTemp As String
            ' The reply is "version~:~url1~:~size1~:~url2~:~size2…". With 5 fields, (4/2)-1 = 1,
            ' so the arrays hold two entries. The "/" yields a Double that is rounded into an
            ' Integer.
            Dim processCount As Integer = ((sReturn.Length - 1) / 2) - 1
            ReDim filesDownloadPath(processCount)
            ReDim filesSizeFromServer(processCount)
            ReDim filesSize(processCount)
            ReDim filesName(processCount)
            ReDim filesDirectory(processCount)

            For i = 0 To filesDownloadPath.Length - 1
                filesDownloadPath(i) = sReturn(2 * i + 1)
                filesSizeFromServer(i) = CLng(sReturn(2 * i + 2))
                ' The name is the text after the last "/". A bracketed part is cut out and kept as
                ' the directory. For example "[en]Excel RealTime.resources.dll" gives directory
                ' "en" and name "Excel RealTime.resources.dll".
                filesName(i) = filesDownloadPath(i).Substring(filesDownloadPath(i).LastIndexOf("/") + 1)
                filesDirTemp = ""
                If filesName(i).IndexOf("[") >= 0 Then
                    filesDirTemp = filesName(i).Substring(filesName(i).IndexOf("[") + 1, filesName(i).IndexOf("]") - filesName(i).IndexOf("[") - 1)
                    filesName(i) = filesName(i).Remove(filesName(i).IndexOf("["), filesDirTemp.Length + 2)
                End If
                filesDirectory(i) = filesDirTemp
            Next

            If CInt(sLatestVerArray(0)) > file.FileMajorPart Then
                Return True
            ElseIf CInt(sLatestVerArray(0)) = file.FileMajorPart Then
                If CInt(sLatestVerArray(1)) > file.FileMinorPart Then
                    Return True
                ElseIf CInt(sLatestVerArray(1)) = file.FileMinorPart Then
                    If CInt(sLatestVerArray(2)) > file.FileBuildPart Then
                        Return True
                    ElseIf CInt(sLatestVerArray(2)) = file.FileBuildPart Then
                        If CInt(sLatestVerArray(3)) > file.FilePrivatePart Then
                            Return True
                        End If
                    End If
                End If
            End If
            Return False
        Catch ex As Exception
            ' A missing file, a service error or a non-numeric part all give False, so startup
            ' goes straight to launching the program.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same parsing and comparison, but for the English resources DLL against the "Language" entry.
    ''' It overwrites the same file arrays.
    ''' </summary>
    Public Function isLangDLLUpdateRequired() As Boolean
        Try
            Dim file As FileVersionInfo = FileVersionInfo.GetVersionInfo(Application.StartupPath & "\en\Excel RealTime.resources.dll")
            Dim sLatestInfo As String = modGlobal.DDESws.GetLatestInfo("Language")
            Dim sReturn() As String = Split(sLatestInfo, "~:~")
            Dim sLatestVer As String = sReturn(0)
            Dim sLatestVerArray() As String = Split(sLatestVer, ".")
            Dim i As Integer
            Dim filesDirTemp As String
            Dim processCount As Integer = ((sReturn.Length - 1) / 2) - 1
            ReDim filesDownloadPath(processCount)
            ReDim filesSizeFromServer(processCount)
            ReDim filesSize(processCount)
            ReDim filesName(processCount)
            ReDim filesDirectory(processCount)

            For i = 0 To filesDownloadPath.Length - 1
                filesDownloadPath(i) = sReturn(2 * i + 1)
                filesSizeFromServer(i) = CLng(sReturn(2 * i + 2))
                filesName(i) = filesDownloadPath(i).Substring(filesDownloadPath(i).LastIndexOf("/") + 1)
                filesDirTemp = ""
                If filesName(i).IndexOf("[") >= 0 Then
                    filesDirTemp = filesName(i).Substring(filesName(i).IndexOf("[") + 1, filesName(i).IndexOf("]") - filesName(i).IndexOf("[") - 1)
                    filesName(i) = filesName(i).Remove(filesName(i).IndexOf("["), filesDirTemp.Length + 2)
                End If
                filesDirectory(i) = filesDirTemp
            Next

            If CInt(sLatestVerArray(0)) > file.FileMajorPart Then
                Return True
            ElseIf CInt(sLatestVerArray(0)) = file.FileMajorPart Then
                If CInt(sLatestVerArray(1)) > file.FileMinorPart Then
                    Return True
                ElseIf CInt(sLatestVerArray(1)) = file.FileMinorPart Then
                    If CInt(sLatestVerArray(2)) > file.FileBuildPart Then
                        Return True
                    ElseIf CInt(sLatestVerArray(2)) = file.FileBuildPart Then
                        If CInt(sLatestVerArray(3)) > file.FilePrivatePart Then
                            Return True
                        End If
                    End If
                End If
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Runs only the downloaded entries whose names end in ".bat", started by bare file name,
    ''' hidden. Output is redirected and read asynchronously, and each gets up to 100 s. Any error
    ''' ends the loop silently.
    ''' </summary>
    Public Sub runFiles()
        Try
            Dim i As Integer
            For i = 0 To filesName.Length - 1
                If filesName(i).EndsWith(".bat") Then
                    'runBatch
                    Dim p As Process
                    Dim info As ProcessStartInfo
                    info = New ProcessStartInfo(filesName(i))
                    info.RedirectStandardOutput = True
                    info.WindowStyle = ProcessWindowStyle.Hidden
                    info.UseShellExecute = False

                    p = Process.Start(info)
                    p.BeginOutputReadLine()
                    p.WaitForExit(100000)
                    p.Dispose()
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

End Module
