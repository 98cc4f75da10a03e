Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO

Module update
    '--------------------------------------------------------------------------------
    Sub CheckForUpdates()

        ' The server response is passed straight to ProcessXmlResponse, and the test below then
        ' reads blSuccess and sVersion, while sLocation becomes the download name.
        ProcessXmlResponse(SendData(sXMLUrl, "dc_version", "", 30000))

        ' Any difference from sBuildVersion counts as an update, so a server version older than
        ' the build also opens the dialog.
        If blSuccess = True And sVersion <> sBuildVersion Then

            Dim Helpform As New frmUpdate

            'Populate update message
            Helpform.txtMessage.Text = _
                "A new version of Desktop Checker is available." & vbCrLf & vbCrLf & _
                "Click on ""Download"" and save the executable file locally on your computer (e.g My Documents)." & vbCrLf & _
                "Once downloaded, run the saved file to replace the old program with the new version." & vbCrLf

            Helpform.sFilename = sLocation
            Helpform.ShowDialog()

        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub Unzip(ByVal Source As String, ByVal DestFolder As String)
        ' The archive is opened twice: ZipFile only supplies the entry count that bounds the loop,
        ' while ZipInputStream reads the entries in order, and the Finally block closes both
        ' handles.
        Dim objZipFile As New ZipFile(File.OpenRead(Source))
        ' for every file in the zip that need to be extracted (files only, no directory)
        Dim objZipEntry As ZipEntry
        ' the output stream
        Dim objStream As FileStream
        Dim ZipInputStream1 As New ZipInputStream(File.OpenRead(Source))

        ' The trailing backslash makes the StartsWith test below match whole folder names, so for
        ' example a base of C:\App\ does not accept C:\AppData\x.dll.
        If Right(DestFolder, 1) <> "\"c Then
            DestFolder &= "\"c
        End If

        Dim sBaseFolder As String = Path.GetFullPath(DestFolder)
        Dim sTargetPath As String

        Try
            For i As Integer = 1 To objZipFile.Size
                objZipEntry = New ZipEntry(ZipInputStream1.GetNextEntry())
                sTargetPath = Path.GetFullPath(Path.Combine(sBaseFolder, objZipEntry.Name))
                ' Directory entries are skipped, and so are names such as ..\x.dll whose resolved
                ' path falls outside the base folder.
                If objZipEntry.IsDirectory OrElse Not sTargetPath.StartsWith(sBaseFolder, StringComparison.OrdinalIgnoreCase) Then
                    Continue For
                End If
                ' A file in a subfolder needs the folder; an existing file is replaced whole.
                Directory.CreateDirectory(Path.GetDirectoryName(sTargetPath))
                objStream = File.Create(sTargetPath)

                ' transfert the entry using a trivial code
                For n As Integer = 1 To objZipEntry.Size
                    Dim b As Byte = ZipInputStream1.ReadByte()
                    objStream.WriteByte(b)
                Next
                ' close the output stream
                objStream.Close()
            Next
        Finally
            ' close the streams, the output one too when an entry failed
            If Not IsNothing(objStream) Then objStream.Close()
            ZipInputStream1.Close()
            objZipFile.Close()
        End Try
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub DownloadUpdate(ByVal sURL As String, ByVal sFileName As String, ByVal sLogin As String, ByVal sPassword As String, ByVal sFolder As String)
        Dim wClient As New System.Net.WebClient
        Dim sLocalFolder As String

        Try
            'Set local path variable
            sLocalFolder = Application.StartupPath

            ' The startup path and the file name are joined by plain concatenation, so the
            ' separator must be present.
            If Right(sLocalFolder, 1) <> "\" Then
                sLocalFolder = sLocalFolder & "\"
            End If

            'Set local user credentials
            wClient.Credentials = New System.Net.NetworkCredential(sLogin, sPassword)

            'Set URL path variable
            If Right(sURL, 1) <> "/" Then
                sURL = sURL & "/"
            End If

            'Download update
            wClient.DownloadFile(sURL & sFileName, sLocalFolder & sFileName)

            If Right(sFolder, 1) <> "\" Then
                sFolder = sFolder & "\"
            End If

            Unzip(sLocalFolder & sFileName, sFolder)

        Catch ex As Exception
            ' Any failure in download or extraction ends here with a log line and a message, and
            ' Unzip's Finally block has already closed its streams by then.
            Log("UPDATE: " & ex.ToString, False)
            MsgBox("The update could not be downloaded or unpacked.", MsgBoxStyle.Exclamation, sAppName)
        End Try

    End Sub
End Module
