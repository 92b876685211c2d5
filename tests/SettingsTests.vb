' The settings store (clsBT) and the settings dialog (frmSettings) against the registry.
Imports SelmeNix

''' <summary>
''' Each test starts with the settings key absent, through the base class.
''' </summary>
Public Class SettingsStoreTests
    Inherits SettingsKeyGuard

    Private ReadOnly myDocuments As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments

    ' The five values that the settings dialog saves.
    Public Shared Function Saved(ByVal settings As clsBT) As String
        ' The values are joined with | so one assertion covers all five; Booleans print as True or
        ' False.
        Return String.Join("|", settings.InboxFolderPath, settings.OutboxFolderPath, settings.SendingPause, settings.ReceiveFromMyDevOnly, settings.SendIncludeSubFolders)
    End Function

    <Fact> Public Sub MissingEmptyOrUnreadableValuesGiveDefaults()
        Dim fresh As New clsBT
        ' With no key, both folders default to My Documents, the pause to 100, receiving from my
        ' device only to True and subfolders to False.
        Assert.Equal(String.Join("|", myDocuments, myDocuments, 100, True, False), Saved(fresh))
        Assert.Equal("*not set yet*", fresh.MasterDevName)
        Assert.Equal("", fresh.MasterDevAddress)

        ' An empty string, a pause that is not a number and a Boolean that is not one each fall
        ' back to its default.
        Store("InboxFolderPath", "")
        Store("SendingPause", "soon")
        Store("ReceiveFromMyDevOnly", "maybe")
        Dim unreadable As New clsBT
        Assert.Equal(myDocuments, unreadable.InboxFolderPath)
        Assert.Equal(100, unreadable.SendingPause)
        Assert.True(unreadable.ReceiveFromMyDevOnly)
    End Sub

    <Fact> Public Sub SetValuesAreStoredAndReadBack()
        Dim written As New clsBT
        written.InboxFolderPath = "/data/in"
        written.OutboxFolderPath = "/data/out"
        written.MasterDevName = "MasterPC"
        written.MasterDevAddress = "00AABBCCDDEE"
        written.SendingPause = 700
        written.ReceiveFromMyDevOnly = False
        written.SendIncludeSubFolders = True
        written.SendingType = clsBT.eSendingType.MultiFile
        ' This is read straight after the setters with no save call, so each setter writes to the
        ' registry at once.
        Assert.Equal("MasterPC", Stored("Master device name"))

        ' A second instance reads every value back from the registry.
        Dim read As New clsBT
        Assert.Equal("/data/in|/data/out|700|False|True", Saved(read))
        Assert.Equal("00AABBCCDDEE", read.MasterDevAddress)
        Assert.Equal("MasterPC", read.MasterDevName)
        Assert.Equal(clsBT.eSendingType.MultiFile, read.SendingType)
    End Sub

    <Fact> Public Sub DefaultsStayInMemoryUntilReRead()
        Store("InboxFolderPath", "/data/in")
        Store("SendingPause", 250)
        Store("Master device name", "MasterPC")
        Dim settings As New clsBT
        ' Defaults replace the in-memory values only. The registry keeps 250, and the master's
        ' name is not one of the defaulted values.
        settings.SetDefaultSettingsValues()
        Assert.Equal(myDocuments, settings.InboxFolderPath)
        Assert.Equal(100, settings.SendingPause)
        Assert.Equal("MasterPC", settings.MasterDevName)
        Assert.Equal(250, Stored("SendingPause"))

        Store("Master device name", "OtherPC")
        ' A stored 1 under "Sending type" reads back as MultiFile.
        Store("Sending type", 1)
        ' Rereading brings the stored values back over the defaults.
        settings.ReReadSettingsValues()
        Assert.Equal(clsBT.eSendingType.MultiFile, settings.SendingType)
        Assert.Equal("/data/in", settings.InboxFolderPath)
        Assert.Equal(250, settings.SendingPause)
        Assert.Equal("OtherPC", settings.MasterDevName)
    End Sub
End Class

Public Class SettingsDialogTests
    Inherits SettingsKeyGuard

    Private Function ShowAnswered(ByVal answer As Action(Of frmSettings)) As DialogResult
        ' The answer is set up before ShowDialog so its timer finds the dialog inside the modal
        ' loop; Using disposes the dialog afterwards.
        OnNextDialog(Sub(dialog) answer(CType(dialog, frmSettings)))
        Using dialog As New frmSettings
            Return dialog.ShowDialog()
        End Using
    End Function

    <Fact> Public Sub OkSavesEveryValue()
        Dim result As DialogResult = ShowAnswered(Sub(dialog)
                                                      ' The tooltips hold the full folder paths that OK
                                                      ' saves; the labels show only the last part.
                                                      dialog.ToolTip1.SetToolTip(dialog.lblInboxFolder, "/data/in")
                                                      dialog.ToolTip1.SetToolTip(dialog.lblOutboxFolder, "/data/out")
                                                      dialog.nudSendingPause.Value = 300
                                                      dialog.chkReceiveFromMyDevOnly.Checked = False
                                                      dialog.chkIncludeSubFolders.Checked = True
                                                      Press(dialog, "OK")
                                                  End Sub)
        Assert.Equal(DialogResult.OK, result)
        Assert.Equal("/data/in|/data/out|300|False|True", SettingsStoreTests.Saved(New clsBT))
    End Sub

    <Fact> Public Sub DefaultFillsDefaultsAndCancelDropsThem()
        Store("InboxFolderPath", "/data/in")
        Store("SendingPause", 700)
        Store("SendIncludeSubFolders", 1)
        Dim myDocuments As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        Dim result As DialogResult = ShowAnswered(Sub(dialog)
                                                      ' The label shows the last part of the stored path,
                                                      ' so "/data/in" shows as "in".
                                                      Assert.Equal("in", dialog.lblInboxFolder.Text)
                                                      Press(dialog, "Default")
                                                      Assert.Equal(Path.GetFileName(myDocuments), dialog.lblInboxFolder.Text)
                                                      Assert.Equal(myDocuments, dialog.ToolTip1.GetToolTip(dialog.lblOutboxFolder))
                                                      ' The expected value is written as 100D because
                                                      ' NumericUpDown.Value is a Decimal.
                                                      Assert.Equal(100D, dialog.nudSendingPause.Value)
                                                      Assert.True(dialog.chkReceiveFromMyDevOnly.Checked)
                                                      Assert.False(dialog.chkIncludeSubFolders.Checked)
                                                      Press(dialog, "Cancel")
                                                  End Sub)
        Assert.Equal(DialogResult.Cancel, result)
        ' Cancel leaves the stored values as they were before Default was pressed.
        Assert.Equal("/data/in", Stored("InboxFolderPath"))
        Assert.Equal(700, Stored("SendingPause"))
    End Sub

    <Fact> Public Sub ValueTheDialogCannotShowIsLogged()
        Dim log As String = Path.Combine(Application.StartupPath, "ErrorLog.txt")
        ' The log is deleted first so the check sees only this run's entry; File.Delete on a
        ' missing file is no error.
        File.Delete(log)
        ' The dialog cannot show this pause. Its load is expected to write an entry naming
        ' frmSettings_Load to ErrorLog.txt beside the program rather than fail.
        Store("SendingPause", 99999)
        ShowAnswered(Sub(dialog) Press(dialog, "Cancel"))
        Assert.Contains("frmSettings_Load", File.ReadAllText(log))
    End Sub
End Class
