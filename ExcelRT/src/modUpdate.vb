Imports System.IO
Imports System.Net
''' <summary>
''' Checks the launcher's and the main program's file versions against the server's latest
''' information, downloads the listed files, and runs any batch files among them.
''' </summary>
Module modUpdate
    ''' <summary>
    ''' Compares the launcher's file version with the server's "LAUNCHER" entry. As a side effect it
    ''' fills the shared file arrays that downloadFiles then uses. Any error, including a malformed
    ''' reply, returns False.
    ''' </summary>
    Public Function isUpdateRequired() As Boolean
        Try
            Dim objLauncher = FileVersionInfo.GetVersionInfo(Application.StartupPath + "\ExcelRT_Launcher.exe")
            Dim dataFromServer As String = DDESws.GetLatestInfo("LAUNCHER")
            ' The reply holds the version, followed by pairs of download path and size. With five
            ' fields (a version and two pairs), appAmendments is (5 - 1) / 2 - 1 = 1, so each
            ' array gets two slots.
            Dim store() As String = Split(dataFromServer, modConst.DELIMITER)
            Dim appVersion As String = store(0)
            Dim appPartsVersion() As String = Split(appVersion, ".")
            Dim appAmendments As Integer = (store.Length - 1) / 2 - 1
            ReDim filesDownloadPath(appAmendments)
            ReDim filesSizeFromServer(appAmendments)
            ReDim filesSize(appAmendments)
            ReDim filesName(appAmendments)
            For i = 0 To filesDownloadPath.Length - 1
                filesDownloadPath(i) = store(2 * i + 1)
                filesSizeFromServer(i) = CLng(store(2 * i + 2))
                ' The local file name is the text after the last "/": for example,
                ' ".../files/x.exe" gives "x.exe".
                filesName(i) = filesDownloadPath(i).Substring(filesDownloadPath(i).LastIndexOf("/") + 1)
            Next

            Dim isNVersion As Boolean = False
            If CInt(appPartsVersion(0)) > objLauncher.FileMajorPart Then
                isNVersion = True
            ElseIf CInt(appPartsVersion(0)) = objLauncher.FileMajorPart Then
                If CInt(appPartsVersion(1)) > objLauncher.FileMinorPart Then
                    isNVersion = True
                ElseIf CInt(appPartsVersion(1)) = objLauncher.FileMinorPart Then
                    If CInt(appPartsVersion(2)) > objLauncher.FileBuildPart Then
                        isNVersion = True
                    ElseIf CInt(appPartsVersion(2)) = objLauncher.FileBuildPart Then
                        If CInt(appPartsVersion(3)) > objLauncher.FilePrivatePart Then
                            isNVersion = True
                        End If
                    End If
                End If
            End If

            Return isNVersion
        Catch ex As System.Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Downloads each listed file into the current directory as name plus ".update" and checks its
    ''' size. Only when every file passes are the originals replaced; otherwise all ".update" files
    ''' are deleted. The function returns False on any size problem or exception.
    ''' </summary>
    Public Function downloadFiles() As Boolean
        Dim bw As BinaryWriter = Nothing
        Dim br As BinaryReader = Nothing
        Dim response As HttpWebResponse = Nothing
        Try
            ' The buffer holds 1026 bytes, but only 1024 are read per call.
            Dim byteBuffer(1025) As Byte
            Dim fileSize As Integer

            Dim totalToRead As Integer

            downloadFiles = True
            For i = 0 To filesDownloadPath.Length - 1
                Dim request As HttpWebRequest = CType(WebRequest.Create(filesDownloadPath(i)), HttpWebRequest)
                response = CType(request.GetResponse(), HttpWebResponse)
                ' ContentLength is -1 when the server sends no length. A zero length shows an
                ' error and marks the result False, but the file is still written.
                fileSize = CType(response.ContentLength, Integer)

                filesSize(i) = fileSize
                If fileSize = 0 Then
                    MessageBox.Show("Error in connecting! No file exists in server!")
                    downloadFiles = False
                End If

                totalToRead = 1024
                bw = New BinaryWriter(New FileStream(filesName(i) + ".update", FileMode.Create, FileAccess.Write, FileShare.None))
                br = New BinaryReader(response.GetResponseStream())
                Dim bytesRead As Integer = br.Read(byteBuffer, 0, totalToRead)
                While bytesRead > 0
                    bw.Write(byteBuffer, 0, bytesRead)
                    bw.Flush()
                    bytesRead = br.Read(byteBuffer, 0, totalToRead)
                End While
                bw.Flush()
                bw.Close()
                bw = Nothing
                br.Close()
                br = Nothing
                response.Close()
                response = Nothing


                Dim filei As New FileInfo(filesName(i) + ".update")
                ' A file passes if its length matches either the response's ContentLength or the
                ' size the server listed.
                If filei.Length <> filesSize(i) AndAlso filei.Length <> filesSizeFromServer(i) Then
                    downloadFiles = False
                End If
            Next

            ' Old files are replaced only after every download has been verified, so a failed
            ' batch leaves the existing files untouched.
            If downloadFiles Then
                For i = 0 To filesName.Length - 1
                    If System.IO.File.Exists(filesName(i) + ".update") Then
                        If System.IO.File.Exists(filesName(i)) Then
                            File.Delete(filesName(i))
                        End If
                        Dim filei As New FileInfo(filesName(i) + ".update")
                        File.Move((filesName(i) + ".update"), filesName(i))
                    End If
                Next
            Else
                For i = 0 To filesName.Length - 1
                    If System.IO.File.Exists(filesName(i) + ".update") Then
                        File.Delete(filesName(i) + ".update")
                    End If
                Next
            End If
        Catch ex As Exception
            writeError(ex.ToString, False)
            downloadFiles = False
        Finally
            If bw IsNot Nothing Then bw.Close()
            If br IsNot Nothing Then br.Close()
            If response IsNot Nothing Then response.Close()
        End Try
    End Function
    ''' <summary>
    ''' Runs only files whose names end in ".bat" (case-sensitive), hidden and without the shell,
    ''' and waits up to 100000 ms for each. The first exception stops the remaining files and is
    ''' logged.
    ''' </summary>
    Public Sub runFiles()
        Try
            For i = 0 To filesName.Length - 1
                If filesName(i).EndsWith(".bat") Then
                    Dim procInfo As New ProcessStartInfo(filesName(i))
                    procInfo.RedirectStandardOutput = True
                    procInfo.WindowStyle = ProcessWindowStyle.Hidden
                    procInfo.UseShellExecute = False

                    ' Create the new process
                    Dim proc As Process = Process.Start(procInfo)
                    ' Reading the redirected output asynchronously keeps the batch file from
                    ' stalling on a full output pipe.
                    proc.BeginOutputReadLine()
                    proc.WaitForExit(100000)
                    proc.Dispose()
                End If
            Next
        Catch ex As Exception
            ' log exception
            writeError(ex.ToString, False)
        End Try
    End Sub
    ' *****************************************************************************
    ' Function Name: isUpdateAvailable
    ' Purpose :      Cehck if update is avaliable on server
    ' Input   :      
    ' Output  :      true if new version is available on server
    ' *****************************************************************************
    Public Function isUpdateAvailable() As Boolean
        ' Same version comparison and file-array filling as isUpdateRequired, but for the main
        ' program's "Excel RealTime" entry. A bracketed tag in a file name is also cut out, so
        ' "x[ab].dll" yields tag "ab" and file name "x.dll".
        Try
            Dim objExcelRT = FileVersionInfo.GetVersionInfo(Application.StartupPath + "\Excel RealTime.exe")
            Dim dataFromServer As String = DDESws.GetLatestInfo("Excel RealTime")
            Dim store() As String = Split(dataFromServer, modConst.DELIMITER)
            Dim appVersion As String = store(0)
            Dim appPartsVersion() As String = Split(appVersion, ".")
            Dim appAmendments As Integer = (store.Length - 1) / 2 - 1
            ReDim filesDownloadPath(appAmendments)
            ReDim filesSizeFromServer(appAmendments)
            ReDim filesSize(appAmendments)
            ReDim filesName(appAmendments)
            Dim yearID() As String
            ReDim yearID(appAmendments)
            For i = 0 To filesDownloadPath.Length - 1
                filesDownloadPath(i) = store(2 * i + 1)
                filesSizeFromServer(i) = CLng(store(2 * i + 2))
                filesName(i) = filesDownloadPath(i).Substring(filesDownloadPath(i).LastIndexOf("/") + 1)
                Dim yID = ""
                If filesName(i).IndexOf("[") >= 0 Then
                    ' The tag is the text between the first "[" and the first "]".
                    yID = filesName(i).Substring(filesName(i).IndexOf("[") + 1, filesName(i).IndexOf("]") - filesName(i).IndexOf("[") - 1)
                    ' The tag and its two brackets are removed from the name.
                    filesName(i) = filesName(i).Remove(filesName(i).IndexOf("["), yID.Length + 2)
                End If
                yearID(i) = yID
            Next

            Dim isNVersion As Boolean = False
            ' The parts are compared in the same order as in isUpdateRequired; only a larger part
            ' on the server, at the first difference, counts as a newer version.
            If CInt(appPartsVersion(0)) > objExcelRT.FileMajorPart Then
                isNVersion = True
            ElseIf CInt(appPartsVersion(0)) = objExcelRT.FileMajorPart Then
                If CInt(appPartsVersion(1)) > objExcelRT.FileMinorPart Then
                    isNVersion = True
                ElseIf CInt(appPartsVersion(1)) = objExcelRT.FileMinorPart Then
                    If CInt(appPartsVersion(2)) > objExcelRT.FileBuildPart Then
                        isNVersion = True
                    ElseIf CInt(appPartsVersion(2)) = objExcelRT.FileBuildPart Then
                        If CInt(appPartsVersion(3)) > objExcelRT.FilePrivatePart Then
                            isNVersion = True
                        End If
                    End If
                End If
            End If

            Return isNVersion
        Catch ex As System.Exception
            Return False
        End Try
    End Function
End Module
