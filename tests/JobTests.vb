' One test for each job of the main window, through BluEasy as the program starts it, against the
' master device stand-in.
Imports System.Reflection
Imports Bluetooth.Net
Imports Bluetooth.Net.Bluetooth
Imports SolviTor

''' <summary>
''' xUnit makes one instance for each test but one MasterDeviceFixture for the whole class. All
''' tests therefore share one MasterDevice process and air, while the settings key and the inbox are
''' fresh for each test.
''' </summary>
Public Class JobTests
    Inherits SettingsKeyGuard
    Implements IClassFixture(Of MasterDeviceFixture)

    Private ReadOnly master As MasterDeviceFixture
    Private ReadOnly inbox As String = MasterDeviceFixture.NewFolder()
    Private form As BluEasy

    Public Sub New(ByVal master As MasterDeviceFixture)
        Me.master = master
        ' This is stored before any form opens. The tests below expect the form to use this
        ' folder, as the download folder menu text and the received files show.
        Store("InboxFolderPath", inbox)
    End Sub

    Private Function Open() As BluEasy
        form = New BluEasy
        form.Show()
        ' DoEvents lets the load and the messages it queued run before the test looks at the form.
        Application.DoEvents()
        Return form
    End Function

    Private Sub StoreMaster(ByVal address As String)
        ' MasterPC is the name the fixture gives the MasterDevice process.
        Store("Master device name", "MasterPC")
        Store("Master device address", address)
    End Sub

    ''' <summary>
    ''' Acts as the master pushing a file to the handheld address, where the program's listener
    ''' picks it up. The body is written under a fresh folder so the file can carry the pushed name.
    ''' </summary>
    Private Sub Push(ByVal name As String, ByVal content As String)
        Dim body As String = Path.Combine(MasterDeviceFixture.NewFolder(), name)
        File.WriteAllText(body, content)
        Dim request As New ObexWebRequest(New Uri("obex://" & MasterDeviceFixture.Handheld & "/" & name))
        request.ReadFile(body)
        request.GetResponse().Close()
    End Sub

    Private Function InboxFile(ByVal name As String) As String
        Return Path.Combine(inbox, name)
    End Function

    Public Overrides Sub Dispose()
        ' The form is closed before the base class resets the settings key.
        If form IsNot Nothing AndAlso Not form.IsDisposed Then form.Close()
        MyBase.Dispose()
    End Sub

    <Fact> Public Sub StartShowsSettingsAndStoredFileList()
        StoreMaster(MasterDeviceFixture.Address)
        ' This list is already in the inbox, with one line per file as name;size;path, and it is
        ' expected to fill the list view at start.
        File.WriteAllText(InboxFile("ReadList.txt"), "one.txt;5;/srv/one.txt" & vbCrLf)
        Open()
        Assert.Equal("Connected.", form.StatusBar1.Text)
        Assert.Equal(RadioMode.Discoverable, BluetoothRadio.PrimaryRadio.Mode)
        Assert.Equal("MasterPC", form.mnuServerAddress.Text)
        Assert.Equal(Path.GetFileName(inbox), form.mnuDownloadFolder.Text)
        Assert.Equal("one.txt", form.lvwFileList.Items.Cast(Of ListViewItem)().Single().Text)
    End Sub

    <Fact> Public Sub ReceivedFileLandsInInbox()
        Open()
        Push("pushed.txt", "hello")
        ' The push only lands in the handheld's folder. WaitFor pumps messages until the program
        ' has taken it in and reported it.
        Assert.True(WaitFor(Function() form.StatusBar1.Text = "Received file:pushed.txt"))
        Assert.Equal("hello", File.ReadAllText(InboxFile("pushed.txt")))
    End Sub

    <Fact> Public Sub ChooseServerStoresPickedDevice()
        Open()
        ' The outer answer presses Yes on the question box. The inner one, set up before that
        ' press, picks MasterPC in the device picker that follows.
        OnNextDialog(Sub(question)
                         OnNextDialog(Sub(picker)
                                          Dim devices As ListBox = picker.Controls.OfType(Of ListBox)().Single()
                                          devices.SelectedItem = devices.Items.Cast(Of Object)().Single(Function(d) d.ToString() = "MasterPC")
                                          Press(picker, "OK")
                                      End Sub)
                         Press(question, "Yes")
                     End Sub)
        ' PerformClick returns only after both modal dialogs have closed, so the assertions see
        ' the stored choice.
        form.mnuServerAddress.PerformClick()
        Assert.Equal("MasterPC", form.mnuServerAddress.Text)
        Assert.Equal("MasterPC", Stored("Master device name"))
        Assert.Equal(MasterDeviceFixture.Address, Stored("Master device address"))
    End Sub

    <Fact> Public Sub FileListDownloadGetsListFromMaster()
        StoreMaster(MasterDeviceFixture.Address)
        Open()
        ' This stale content makes the check below pass only once the list fetched from the master
        ' has taken its place.
        File.WriteAllText(InboxFile("ReadList.txt"), "old")
        form.mnuCmdReadFileList.PerformClick()
        Assert.Equal("Command sent.", form.StatusBar1.Text)
        Assert.True(WaitFor(Function() File.Exists(InboxFile("ReadList.txt"))))
        ' 5 is the byte length of "first" in one.txt, and the third field is the full path inside
        ' the served folder.
        Assert.Contains("one.txt;5;" & Path.Combine(master.Served, "one.txt"), File.ReadAllText(InboxFile("ReadList.txt")))
    End Sub

    <Fact> Public Sub CommandWithoutAddressOrDeviceIsNotSent()
        Open()
        Dim message As String = Nothing
        OnNextDialog(Sub(box)
                         message = MessageOf(box)
                         Press(box, "OK")
                     End Sub)
        ' With no master address stored, a message box is expected and the status must stay
        ' unchanged.
        form.mnuCmdReadFileList.PerformClick()
        Assert.Equal("Your device address not set!", message)
        Assert.Equal("Connected.", form.StatusBar1.Text)

        form.Close()
        ' The form is reopened so that it reads this address, which no device in the air has; the
        ' push fails and the status says so.
        StoreMaster("00FFFFFFFFFF")
        Open()
        form.mnuCmdReadFileList.PerformClick()
        Assert.Equal("Error sending.", form.StatusBar1.Text)
    End Sub

    <Fact> Public Sub RefreshParsesFileList()
        Open()
        File.WriteAllText(InboxFile("ReadList.txt"), "a b.txt;12;/srv/a b.txt" & vbCrLf & "c.bin;3456;/srv/sub/c.bin" & vbCrLf)
        ' FileShare.None keeps the list unreadable during this refresh, which must leave the list
        ' view empty without an error escaping.
        Using locked As New FileStream(InboxFile("ReadList.txt"), FileMode.Open, FileAccess.Read, FileShare.None)
            form.mnuCmdRefreshFileList.PerformClick()
        End Using
        Assert.Empty(form.lvwFileList.Items)
        form.mnuCmdRefreshFileList.PerformClick()
        Dim rows As String() = form.lvwFileList.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToArray()
        ' Each row joins name, size and path with |, and the space in "a b.txt" must survive the
        ' parse.
        Assert.Equal({"a b.txt|12|/srv/a b.txt", "c.bin|3456|/srv/sub/c.bin"}, rows)
    End Sub

    <Fact> Public Sub DownloadFetchesCheckedFilesOnly()
        StoreMaster(MasterDeviceFixture.Address)
        Open()
        form.mnuCmdReadFileList.PerformClick()
        Assert.True(WaitFor(Function() File.Exists(InboxFile("ReadList.txt"))))
        form.mnuCmdRefreshFileList.PerformClick()
        ' The status is blanked so the next check shows that a download with nothing checked
        ' changes nothing.
        form.StatusBar1.Text = ""
        form.mnuCmdDownloadFile.PerformClick()
        Assert.Equal("", form.StatusBar1.Text)

        ' Only two.txt is checked, so one.txt must not arrive.
        form.lvwFileList.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "two.txt").Checked = True
        form.mnuCmdDownloadFile.PerformClick()
        Assert.True(WaitFor(Function() File.Exists(InboxFile("two.txt"))))
        Assert.Equal("second file", File.ReadAllText(InboxFile("two.txt")))
        Assert.False(File.Exists(InboxFile("one.txt")))
    End Sub

    <Fact> Public Sub SelectingShowsWhetherDownloaded()
        File.WriteAllText(InboxFile("ReadList.txt"), "here.txt;1;/srv/here.txt" & vbCrLf & "away.txt;1;/srv/away.txt" & vbCrLf)
        File.WriteAllText(InboxFile("here.txt"), "x")
        Open()
        form.lvwFileList.Items(0).Selected = True
        ' here.txt exists in the inbox and away.txt does not, so the open command is enabled only
        ' for the first.
        Assert.True(WaitFor(Function() form.StatusBar1.Text = "File already downloaded."))
        Assert.True(form.mnuCmdOpenFile.Enabled)
        form.lvwFileList.Items(0).Selected = False
        form.lvwFileList.Items(1).Selected = True
        Assert.True(WaitFor(Function() form.StatusBar1.Text = "File not downloaded yet."))
        Assert.False(form.mnuCmdOpenFile.Enabled)
    End Sub

    <Fact> Public Sub OpenMissingFileSaysSo()
        File.WriteAllText(InboxFile("ReadList.txt"), "away.txt;1;/srv/away.txt" & vbCrLf)
        Open()
        form.lvwFileList.Items(0).Selected = True
        form.mnuCmdOpenFile.PerformClick()
        Assert.Equal("File not exists.", form.StatusBar1.Text)
    End Sub

    <Fact> Public Sub BeamerSendsChosenFileToMaster()
        StoreMaster(MasterDeviceFixture.Address)
        Dim beamed As String = Path.Combine(MasterDeviceFixture.NewFolder(), "beamed.txt")
        File.WriteAllText(beamed, "beamed over")
        Open()
        form.ofdFileToBeam.FileName = beamed
        Dim message As String = Nothing
        ' The outer answer presses Open on the file dialog, whose file name was set above. The
        ' inner one reads the message box that follows.
        OnNextDialog(Sub(picker)
                         OnNextDialog(Sub(box)
                                          message = MessageOf(box)
                                          Press(box, "OK")
                                      End Sub)
                         Press(picker, "Open")
                     End Sub)
        form.mnuBeamer.PerformClick()
        ' ObexStatusCode has the Flags attribute, so OK Or Final (&H20 Or &H80) prints as "OK,
        ' Final", the text the box must show.
        Assert.Equal((ObexStatusCode.OK Or ObexStatusCode.Final).ToString(), message)
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(master.Served, "beamed.txt"))))
    End Sub

    <Fact> Public Sub DownloadFolderSettingIsUsedAtOnce()
        Dim newInbox As String = MasterDeviceFixture.NewFolder()
        Open()
        OnNextDialog(Sub(question)
                         OnNextDialog(Sub(settings)
                                          Dim dialog As SelmeNix.frmSettings = CType(settings, SelmeNix.frmSettings)
                                          ' The full folder path is put in the label's tooltip,
                                          ' the value that OK saves, rather than chosen through a
                                          ' folder dialog.
                                          dialog.ToolTip1.SetToolTip(dialog.lblInboxFolder, newInbox)
                                          Press(dialog, "OK")
                                      End Sub)
                         Press(question, "Yes")
                     End Sub)
        form.mnuDownloadFolder.PerformClick()
        Assert.Equal(Path.GetFileName(newInbox), form.mnuDownloadFolder.Text)
        Push("moved.txt", "here")
        ' The push must land in the new folder without the form being reopened.
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(newInbox, "moved.txt"))))
    End Sub

    <Fact> Public Sub AboutShowsTitleAndVersion()
        Open()
        form.mnuAbout.PerformClick()
        Dim about As About = Application.OpenForms.OfType(Of About)().Single()
        Assert.Equal("BluEasy", about.lblTitle.Text)
        Assert.Equal("Version 1.0.0.0", about.lblVersion.Text)
        about.Close()
    End Sub

    <Fact> Public Sub ExitRestoresRadioAndStopsListener()
        ' Open sets the radio to Discoverable, so starting from Connectable shows that exit puts
        ' the previous mode back.
        BluetoothRadio.PrimaryRadio.Mode = RadioMode.Connectable
        Open()
        ' The listener thread is read from a private field before exit, because the form is
        ' disposed afterwards.
        Dim listener As Threading.Thread = CType(GetType(BluEasy).GetField("thrListener", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), Threading.Thread)
        form.mnuExit.PerformClick()
        Assert.True(form.IsDisposed)
        Assert.Equal(RadioMode.Connectable, BluetoothRadio.PrimaryRadio.Mode)
        Assert.True(WaitFor(Function() Not listener.IsAlive))
    End Sub
End Class
