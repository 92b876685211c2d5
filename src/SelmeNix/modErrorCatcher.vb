' Two helpers that append an error entry to ErrorLog.txt in the application's startup folder.
' ExLogger also writes the exception's source, message and stack trace. Both swallow their own
' failures and then clear Err.
Namespace SelmeNix
    Module modErrorCatcher
        'Error generating method
        Public Sub ErrorLogger(ByVal sSubName As String, ByVal oError As ErrObject)
            ' If the file cannot be opened or written, each failing statement is skipped, so
            ' logging never raises an error to the caller.
            On Error Resume Next

            Dim sPath As String = Application.StartupPath & "\ErrorLog.txt"
            Dim oWrite As IO.StreamWriter = IO.File.AppendText(sPath)

            ' The trailing vbCrLf, plus WriteLine's own newline, leaves a blank line between
            ' entries.
            oWrite.WriteLine(Date.Now & ": " & sSubName & ", " & oError.Source & ", " _
                   & oError.Number & ": " & oError.Description & vbCrLf)

            oWrite.Flush()
            oWrite.Close()

            Err.Clear()
        End Sub

        'Exception generating method (has extra info)
        Public Sub ExLogger(ByVal sSubName As String, ByVal oError As ErrObject, ByVal oEx As Exception)
            On Error Resume Next

            Dim sPath As String = Application.StartupPath & "\ErrorLog.txt"
            Dim oWrite As IO.StreamWriter = IO.File.AppendText(sPath)

            oWrite.WriteLine(Date.Now & ": " & sSubName & ", " & oError.Source & ", " _
                   & oError.Number & ": " & oError.Description)

            ' Written as a second line with "///" separating the exception's source, message and
            ' stack trace.
            oWrite.WriteLine("///" & oEx.Source & "///" & oEx.Message & "///" & oEx.StackTrace _
                & vbCrLf)

            oWrite.Flush()
            oWrite.Close()

            Err.Clear()

        End Sub

    End Module
End Namespace
