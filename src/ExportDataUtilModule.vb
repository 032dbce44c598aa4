' Appends one line, stamped with the current date and time, to a daily text log in a Log folder
' under the application's startup folder, optionally inside a named subfolder, and returns a
' Boolean for success. If opening or writing fails, the writer goes to CloseWriterAfterFailure,
' which closes it and drops any second error, so the caller only sees False.
Imports System.IO
Module ExportDataUtilModule
    Friend Function WriteTextToExportLogFile(ByVal logFolderName As String, ByVal logFileName As String, ByVal strData As String) As Boolean
        Dim invariantCulture As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture

        Dim fs As System.IO.FileStream

        Dim rFile As String
        Dim objWriter As System.IO.StreamWriter = Nothing

        Dim strFilePath As String = System.Windows.Forms.Application.StartupPath & System.IO.Path.DirectorySeparatorChar & "Log"

        If logFolderName <> "" Then
            strFilePath = strFilePath & System.IO.Path.DirectorySeparatorChar & logFolderName
            ' Only the subfolder is created here. This call sits outside the Try, so a failure
            ' here raises an exception instead of returning False.
            If System.IO.Directory.Exists(strFilePath) = False Then
                System.IO.Directory.CreateDirectory(strFilePath)
            End If
        End If

        ' The ddMMyyyy stamp has no separators and changes once a day, so every call on the same
        ' day adds to the same file.
        strFilePath = strFilePath & System.IO.Path.DirectorySeparatorChar & logFileName & "_" & Now.ToString("ddMMyyyy", invariantCulture) & ".txt"

        Try
            ' Append mode creates the file if it is missing and writes at its end.
            fs = New System.IO.FileStream(strFilePath, FileMode.Append, FileAccess.Write, FileShare.Write)
            objWriter = New System.IO.StreamWriter(fs)

            rFile = " At " + Format(Now(), "dd-MM-yyyy HH:mm:ss") + vbTab + strData
            objWriter.WriteLine(rFile)
            objWriter.Close()
            fs.Close()
        Catch ex As Exception
            CloseWriterAfterFailure(objWriter)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Closes the writer of a failed export, and with it its file. A second failure while it flushes
    ''' is dropped, since the first one is the one reported.
    ''' </summary>
    Friend Sub CloseWriterAfterFailure(ByVal writer As System.IO.StreamWriter)
        ' The writer is Nothing when the failure happened before it was built, for example when
        ' the FileStream constructor threw.
        If writer Is Nothing Then Return
        Try
            writer.Close()
        Catch ex As Exception
        End Try
    End Sub

End Module
