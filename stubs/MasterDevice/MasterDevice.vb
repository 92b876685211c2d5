' Stand-in for the master device: the PC that serves a folder to one handheld over OBEX push.
' Usage: MasterDevice FOLDER HANDHELD_ADDRESS (its own address and name: BLUETOOTH_ADDRESS, BLUETOOTH_NAME).
Imports Bluetooth.Net

Module MasterDevice
    Private folder As String
    Private handheld As String

    Sub Main(ByVal args As String())
        If args.Length < 2 Then
            Console.WriteLine("Usage: MasterDevice FOLDER HANDHELD_ADDRESS")
            Return
        End If
        folder = Path.GetFullPath(args(0))
        handheld = args(1)
        Dim listener As New ObexListener(ObexTransport.Bluetooth)
        listener.Start()
        Console.WriteLine("Serving " & folder & " to " & handheld)
        Do
            Dim request As ObexListenerRequest = listener.GetContext().Request
            Dim name As String = Path.GetFileName(request.RawUrl.TrimStart("/"c))
            If name <> "PPC_cmd.txt" Then
                request.WriteFile(Path.Combine(folder, name))
                Console.WriteLine("Stored " & name)
                Continue Do
            End If
            Dim temp As String = Path.GetTempFileName()
            request.WriteFile(temp)
            Dim command As String = File.ReadAllText(temp)
            Console.WriteLine("Command " & command.Split(ChrW(13), ChrW(10))(0))
            If command = "PPC:ReadFileList" Then
                Using list As New StreamWriter(temp)
                    For Each served As String In Directory.GetFiles(folder)
                        list.WriteLine(Path.GetFileName(served) & ";" & New FileInfo(served).Length & ";" & served)
                    Next
                End Using
                Send(temp, "ReadList.txt")
            ElseIf command.StartsWith("PPC:Download-") Then
                For Each wanted As String In command.Substring(13).Split(New Char() {ChrW(13), ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
                    Send(wanted, Path.GetFileName(wanted))
                Next
            End If
            File.Delete(temp)
        Loop
    End Sub

    Private Sub Send(ByVal fileName As String, ByVal name As String)
        Try
            Dim request As New ObexWebRequest(New Uri("obex://" & handheld & "/" & name))
            request.ReadFile(fileName)
            request.GetResponse().Close()
            Console.WriteLine("Sent " & name)
        Catch ex As Exception
            Console.WriteLine("Could not send " & name & ": " & ex.Message)
        End Try
    End Sub
End Module
