Option Compare Text

Imports System.Text
Imports System.IO
Imports Bluetooth.Net
Imports Bluetooth.Net.Bluetooth
Imports Bluetooth.Net.Sockets
Imports Bluetooth.Windows.Forms
Imports System.ComponentModel


Namespace SolviTor
''' <summary>
''' Main form: it receives files pushed over Bluetooth OBEX into the inbox folder, sends text
''' commands and files to the chosen master device, and shows the remote file list that comes back
''' as ReadList.txt.
''' </summary>
Public Class BluEasy
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created in BluEasy_Load only when a primary radio exists, and closed in BluEasy_Closing.
    ''' </summary>
    Private btClient As BluetoothClient

    ''' <summary>
    ''' Holds BluetoothRadio.PrimaryRadio; when that is Nothing, the load handler creates no client,
    ''' listener or thread.
    ''' </summary>
    Private btRadio As BluetoothRadio

    ''' <summary>
    ''' Accepts incoming OBEX pushes. DealWithRequest drains it on thrListener.
    ''' </summary>
    Private btListener As ObexListener

    ''' <summary>
    ''' Runs DealWithRequest so the blocking GetContext calls stay off the UI thread.
    ''' </summary>
    Private thrListener As Threading.Thread

    ''' <summary>
    ''' Matches UpdateStatusBar's signature so a worker thread can marshal a status text onto the UI
    ''' thread through Invoke.
    ''' </summary>
    Public Delegate Sub StatusChangedCallback(ByVal [text] As String)

    ''' <summary>
    ''' Supplies the inbox folder and the master device's name and address; mnuServerAddress_Click
    ''' writes the name and address.
    ''' </summary>
    Private BTsettings As New clsBT

    ''' <summary>
    ''' The radio mode found at load, written back to the radio when the form closes.
    ''' </summary>
    Private startRadioMode As RadioMode

    Private startBeamsMode As Boolean

    Private boolAppClosing As Boolean = False

    ''' <summary>
    ''' Worker loop: GetContext blocks until a device pushes a file, and the body is written into
    ''' the inbox under the pushed name. Exceptions are swallowed so one bad request does not end
    ''' the loop, which stops only once IsListening turns false after Stop.
    ''' </summary>
    Sub DealWithRequest()
        While btListener.IsListening
            Try
                Dim listenerContext As ObexListenerContext = btListener.GetContext()
                Dim listenerRequest As ObexListenerRequest = listenerContext.Request
                ' Only the last path segment is kept, e.g. RawUrl "/docs/a.txt" becomes
                ' "docs/a.txt" and then "a.txt".
                Dim strfilename As String = System.IO.Path.GetFileName(listenerRequest.RawUrl.TrimStart("/"c))
                ' Empty, "." and ".." names are skipped so nothing is written as the folder itself
                ' or its parent.
                If strfilename.Length > 0 AndAlso strfilename <> "." AndAlso strfilename <> ".." Then
                    listenerRequest.WriteFile(BTsettings.InboxFolderPath & "\" & strfilename)
                    ' Runs on the worker thread, so UpdateStatusBar marshals the text to the UI
                    ' thread.
                    UpdateStatusBar("Received file:" & strfilename)
                End If
            Catch ex As Exception

            End Try
        End While
    End Sub

    ''' <summary>
    ''' Sends a text command by writing it to a local file PPC_cmd.txt, pushing that file over OBEX
    ''' under the same name, then deleting it. The master address must be set first.
    ''' </summary>
    Private Sub BeamFile(ByVal command As String)
        If BTsettings.MasterDevAddress.Length = 0 Then
            MsgBox("Your device address not set!", MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If
        Cursor.Current = Cursors.WaitCursor

        Dim filename As String

        filename = "PPC_cmd.txt"
        Dim webReq As ObexWebRequest
        Dim cmdUri As New Uri("obex://" & BTsettings.MasterDevAddress & "/" & filename)
        webReq = New ObexWebRequest(cmdUri)

        ' Clears any leftover copy; File.Delete does not throw when the file is absent.
        System.IO.File.Delete(filename)

        ' The command is encoded in the system default code page. BinaryWriter.Write(Byte())
        ' writes the raw bytes, so the Unicode encoding given to the writer does not change the
        ' content.
        Dim outgoingData As Byte() = System.Text.Encoding.Default.GetBytes(command)
        Dim data As BinaryWriter = New BinaryWriter(File.Open(filename, FileMode.Create), System.Text.Encoding.Unicode)

        Try
            data.Write(outgoingData)
        Finally
            ' The writer must be closed before ReadFile so the file is flushed and not held open.
            data.Close()
        End Try

        Dim response As ObexWebResponse = Nothing
        Try
            ' ReadFile loads the file as the request body; GetResponse performs the push and
            ' returns the device's status.
            webReq.ReadFile(filename)
            response = CType(webReq.GetResponse(), ObexWebResponse)

            Select Case response.StatusCode
                Case ObexStatusCode.OK Or ObexStatusCode.Final
                    UpdateStatusBar("Command sent.")
                Case Else
                    UpdateStatusBar("Command Not sent.")
            End Select

        Catch ex As Exception
            UpdateStatusBar("Error sending.")
        Finally
            ' Runs whether or not the push succeeded, so the temporary command file never stays
            ' behind.
            If response IsNot Nothing Then response.Close()
            System.IO.File.Delete(filename)
        End Try

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lets the user pick any file and pushes it to the master device under its own name, then
    ''' shows the raw OBEX status code.
    ''' </summary>
    Private Sub Beam()
        If ofdFileToBeam.ShowDialog() = DialogResult.OK Then
            Cursor.Current = Cursors.WaitCursor

            Dim webReq As ObexWebRequest
            Dim fileUri As New Uri("obex://" & BTsettings.MasterDevAddress & "/" & System.IO.Path.GetFileName(ofdFileToBeam.FileName))
            webReq = New ObexWebRequest(fileUri)
            webReq.ReadFile(ofdFileToBeam.FileName)

            Dim response As ObexWebResponse = CType(webReq.GetResponse(), ObexWebResponse)
            MessageBox.Show(response.StatusCode.ToString())
            response.Close()
            Cursor.Current = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' The old ReadList.txt is deleted so the list shown later can only come from the new reply,
    ''' which arrives as a pushed file through the listener. The refresh menu then loads it.
    ''' </summary>
    Private Sub mnuCmdReadFileList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCmdReadFileList.Click
        lvwFileList.Items.Clear()
        If System.IO.File.Exists(BTsettings.InboxFolderPath & "\" & "ReadList.txt") Then System.IO.File.Delete(BTsettings.InboxFolderPath & "\" & "ReadList.txt")
        BeamFile("PPC:ReadFileList")
    End Sub

    ''' <summary>
    ''' Builds one command from the full-path column of every checked row. For example, two checked
    ''' rows "\A\x.txt" and "\B\y.doc" give "PPC:Download-", newline, "\A\x.txt", newline,
    ''' "\B\y.doc", newline. If no row is checked, nothing is sent.
    ''' </summary>
    Private Sub mnuCmdDownloadFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCmdDownloadFile.Click
        Dim strCheckedFiles As String
        Dim boolFileChecked As Boolean
        Dim i As Int16
        Try

            strCheckedFiles = ""
            boolFileChecked = False
            For i = 0 To lvwFileList.Items.Count - 1
                If lvwFileList.Items(i).Checked Then
                    strCheckedFiles = strCheckedFiles & lvwFileList.Items(i).SubItems(2).Text & vbNewLine
                    boolFileChecked = True
                End If
            Next i
            If boolFileChecked Then
                BeamFile("PPC:Download-" & vbNewLine & strCheckedFiles)
                ReadFileList()
            End If
        Catch ex As Exception
            UpdateStatusBar("Select file first.")
        End Try
    End Sub

    Private Sub mnuCmdRefreshFileList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCmdRefreshFileList.Click
        ReadFileList()
    End Sub

    ''' <summary>
    ''' Opens the selected row's file from the inbox through the shell, so its associated program
    ''' starts. With no selection, SelectedIndices(0) throws and the catch reports it.
    ''' </summary>
    Private Sub mnuCmdOpenFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCmdOpenFile.Click
        Try
            Dim myOpeningInfo As New System.Diagnostics.ProcessStartInfo
            Dim strFullFileName As String
            strFullFileName = BTsettings.InboxFolderPath & "\" & lvwFileList.Items(lvwFileList.SelectedIndices(0)).Text
            If Not (System.IO.File.Exists(strFullFileName)) Then UpdateStatusBar("File not exists.")
            myOpeningInfo.FileName = strFullFileName
            myOpeningInfo.UseShellExecute = True
            System.Diagnostics.Process.Start(myOpeningInfo)
        Catch ex As Exception
            UpdateStatusBar("File not exists.")
        End Try
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim abt As New About
        abt.Show()
    End Sub

    ''' <summary>
    ''' Only Yes opens the device picker; only OK there stores the device's name and address and
    ''' shows the name on the menu.
    ''' </summary>
    Private Sub mnuServerAddress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuServerAddress.Click
        Select Case MsgBox("Do you want to search for a new server?", MsgBoxStyle.ApplicationModal Or MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Change server")
            Case MsgBoxResult.Yes
                Dim btDeviceDialog As New SelectBluetoothDeviceDialog
                Select Case btDeviceDialog.ShowDialog()
                    Case DialogResult.OK
                        BTsettings.MasterDevName = btDeviceDialog.SelectedDevice.DeviceName
                        BTsettings.MasterDevAddress = btDeviceDialog.SelectedDevice.DeviceAddress.ToString
                        mnuServerAddress.Text = btDeviceDialog.SelectedDevice.DeviceName
                End Select
        End Select
    End Sub

    Private Sub mnuBeamer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBeamer.Click
        Beam()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Close()
    End Sub

    Private Sub BluEasy_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Lets every teardown step run even when an earlier one fails, e.g. when no radio was
        ' found and the thread, listener and client are all Nothing.
        On Error Resume Next
        If btRadio IsNot Nothing Then btRadio.Mode = startRadioMode
        thrListener.Abort()
        ' Stop makes IsListening false, which ends DealWithRequest's loop.
        btListener.Stop()
        thrListener = Nothing
        btListener = Nothing
        btClient.Close()
        btClient = Nothing
        BTsettings = Nothing
        btRadio = Nothing
    End Sub

    ''' <summary>
    ''' Saves the radio mode and makes the radio discoverable so the master can find it and push
    ''' files. The listener and its thread start before ReadFileList loads any list already in the
    ''' inbox.
    ''' </summary>
    Private Sub BluEasy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btRadio = BluetoothRadio.PrimaryRadio
        If btRadio IsNot Nothing Then
            startRadioMode = btRadio.Mode
            btRadio.Mode = RadioMode.Discoverable
            btClient = New BluetoothClient
            btListener = New ObexListener(ObexTransport.Bluetooth)
            btListener.Start()
            thrListener = New Threading.Thread(AddressOf DealWithRequest)
            thrListener.Start()
            UpdateStatusBar("Connected.")
            mnuServerAddress.Text = BTsettings.MasterDevName
            mnuDownloadFolder.Text = System.IO.Path.GetFileName(BTsettings.InboxFolderPath)
            ReadFileList()
        Else
            'Bluetooth not supported
            UpdateStatusBar("Unsupported BT stack")
        End If
    End Sub

    ''' <summary>
    ''' Fills the list view from ReadList.txt, one "name;size;fullpath" line per row. For
    ''' "a.txt;120;\My Documents\a.txt" the first ";" is at 6 and the second at 10, giving name
    ''' "a.txt", size Mid(7, 3) = "120", and the path from position 11. The path's Mid length
    ''' reaches past the end, so Mid returns the rest of the line.
    ''' </summary>
    Private Sub ReadFileList()
        Dim strLine As String
        Dim strFileName As String
        Dim strSize As String
        Dim intTempStartSeperator As Int16
        Dim intTempEndSeperator As Int16
        Dim strFullFileName As String

        ' strFullFileName first names the list file and is later reused for each row's path
        ' column.
        strFullFileName = BTsettings.InboxFolderPath & "\" & "ReadList.txt"

        If Not (System.IO.File.Exists(strFullFileName)) Then Exit Sub

        Cursor.Current = Cursors.WaitCursor

        lvwFileList.Items.Clear()

        lvwFileList.BeginUpdate()

        Dim fs As StreamReader = Nothing

        Try

            fs = New StreamReader(strFullFileName)

            Do
                strLine = fs.ReadLine
                ' Exit Try jumps to Finally, so the reader is closed and EndUpdate still runs
                ' after the Try.
                If strLine Is Nothing Then Exit Try
                ' A line without ";" makes Mid throw; the catch ends reading and keeps the rows
                ' added so far.
                intTempStartSeperator = InStr(strLine, ";")
                strFileName = Mid(strLine, 1, intTempStartSeperator - 1)
                intTempEndSeperator = InStr(intTempStartSeperator + 1, strLine, ";")
                strSize = Mid(strLine, intTempStartSeperator + 1, intTempEndSeperator - intTempStartSeperator - 1)
                strFullFileName = Mid(strLine, intTempEndSeperator + 1, strLine.Length - intTempStartSeperator)
                With lvwFileList.Items.Add(New ListViewItem(strFileName))
                    .SubItems.Add(strSize)
                    .SubItems.Add(strFullFileName)
                End With
            Loop Until strLine Is Nothing
        Catch ex As Exception

        Finally
            If fs IsNot Nothing Then fs.Close()
        End Try

        lvwFileList.EndUpdate()

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Callable from any thread: off the UI thread it re-invokes itself through the delegate, and
    ''' Invoke blocks until the UI thread has set the text.
    ''' </summary>
    Private Sub UpdateStatusBar(ByVal strText As String)
        If StatusBar1.InvokeRequired Then
            Dim d As New StatusChangedCallback(AddressOf UpdateStatusBar)
            Me.StatusBar1.Invoke(d, New Object() {strText})
        Else
            Me.StatusBar1.Text = strText

        End If
    End Sub

    ''' <summary>
    ''' Open is enabled only when a file with the selected row's name already exists in the inbox.
    ''' When the selection clears, SelectedIndices(0) throws and the menu state is left unchanged.
    ''' </summary>
    Private Sub lvwFileList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwFileList.SelectedIndexChanged
        Try
            If System.IO.File.Exists(BTsettings.InboxFolderPath & "\" & lvwFileList.Items(lvwFileList.SelectedIndices(0)).Text) Then
                UpdateStatusBar("File already downloaded.")
                mnuCmdOpenFile.Enabled = True
            Else
                UpdateStatusBar("File not downloaded yet.")
                mnuCmdOpenFile.Enabled = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' On Yes the settings form is shown modally; only OK makes BTsettings reload its values and
    ''' refreshes the folder name on the menu.
    ''' </summary>
    Private Sub mnuDownloadFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDownloadFolder.Click
        Select Case MsgBox("Change download folder?", MsgBoxStyle.ApplicationModal Or MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Download folder")
            Case MsgBoxResult.Yes
                Dim slctfldr As New frmSettings
                slctfldr.ShowDialog()
                Select Case slctfldr.DialogResult
                    Case DialogResult.OK
                        BTsettings.ReReadSettingsValues()
                        mnuDownloadFolder.Text = System.IO.Path.GetFileName(BTsettings.InboxFolderPath)
                End Select
        End Select
    End Sub
End Class
End Namespace
