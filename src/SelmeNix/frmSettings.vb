' A settings dialog that loads values from a clsBT instance into its controls, lets the user
' change them, and writes them back only when OK is pressed. The folder buttons and Default change
' only the controls. Each folder label shows just the last folder name, while its tooltip holds
' the full path, which btnOK reads back. Cancel and closing the form write nothing, and any
' exception is passed to ErrorLogger.
Namespace SelmeNix
Public Class frmSettings

    ''' <summary>
    ''' Created with the form. ReadValues reads from it, btnOK writes to it, and FormClosing drops
    ''' the reference.
    ''' </summary>
    Private BTsettings As New clsBT

    Private Sub frmSettings_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        BTsettings = Nothing
    End Sub

    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ReadValues()
    End Sub

    Private Sub ReadValues()
        Try
            ' For a path like C:\Data\Inbox the label shows "Inbox", and the next line stores the
            ' full path in the tooltip.
            lblInboxFolder.Text = System.IO.Path.GetFileName(BTsettings.InboxFolderPath)
            Me.ToolTip1.SetToolTip(lblInboxFolder, BTsettings.InboxFolderPath)
            lblOutboxFolder.Text = System.IO.Path.GetFileName(BTsettings.OutboxFolderPath)
            Me.ToolTip1.SetToolTip(lblOutboxFolder, BTsettings.OutboxFolderPath)
            ' Assigning a value outside the control's Minimum..Maximum throws, which jumps to the
            ' Catch and leaves the two checkboxes below unset.
            nudSendingPause.Value = BTsettings.SendingPause
            chkReceiveFromMyDevOnly.Checked = BTsettings.ReceiveFromMyDevOnly
            chkIncludeSubFolders.Checked = BTsettings.SendIncludeSubFolders
        Catch ex As Exception
            ' Inside a Catch, VB fills Err with the caught exception's number, source and
            ' description, which ErrorLogger writes out.
            ErrorLogger("frmSettings_Load", Err)
        End Try
    End Sub


    Private Sub btnInboxFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInboxFolder.Click
        'Let user select new inbox folder
        Dim newFolder As New System.Windows.Forms.FolderBrowserDialog
        With newFolder
            .Description = "Select your new receiving folder:"
            .ShowNewFolderButton = True
        End With
        ' If the dialog is cancelled, the label and tooltip keep the previous path.
        If newFolder.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.lblInboxFolder.Text = System.IO.Path.GetFileName(newFolder.SelectedPath)
            Me.ToolTip1.SetToolTip(Me.lblInboxFolder, newFolder.SelectedPath)
        End If
        newFolder.Dispose()
    End Sub

    Private Sub btnOutboxFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutboxFolder.Click
        'Let user select new outbox folder
        Dim newFolder As New System.Windows.Forms.FolderBrowserDialog
        With newFolder
            .Description = "Select your new sending folder:"
            .ShowNewFolderButton = True
        End With
        If newFolder.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.lblOutboxFolder.Text = System.IO.Path.GetFileName(newFolder.SelectedPath)
            Me.ToolTip1.SetToolTip(Me.lblOutboxFolder, newFolder.SelectedPath)
        End If
        newFolder.Dispose()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' The full path comes from the tooltip, because the label text holds only the folder
            ' name.
            BTsettings.InboxFolderPath = Me.ToolTip1.GetToolTip(lblInboxFolder)
            BTsettings.OutboxFolderPath = Me.ToolTip1.GetToolTip(lblOutboxFolder)
            BTsettings.SendingPause = nudSendingPause.Value
            BTsettings.ReceiveFromMyDevOnly = chkReceiveFromMyDevOnly.Checked
            BTsettings.SendIncludeSubFolders = chkIncludeSubFolders.Checked
            ' Reached only if every assignment succeeded; closes the dialog with OK. On error it stays open.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            ErrorLogger("frmSettings_btnOK_Click", Err)
        End Try
    End Sub

    Private Sub btnDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefault.Click
        Try
            'Get My Documents folder
            Dim sDefaultFolder As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            'Set to default folders
            lblInboxFolder.Text = System.IO.Path.GetFileName(sDefaultFolder)
            Me.ToolTip1.SetToolTip(lblInboxFolder, sDefaultFolder)
            lblOutboxFolder.Text = System.IO.Path.GetFileName(sDefaultFolder)
            Me.ToolTip1.SetToolTip(lblOutboxFolder, sDefaultFolder)
            ' This must lie within the control's range, or the Catch is reached and the two
            ' checkboxes stay unchanged.
            nudSendingPause.Value = 100
            chkReceiveFromMyDevOnly.Checked = True
            chkIncludeSubFolders.Checked = False
        Catch ex As Exception
            ErrorLogger("frmSettings_btnDefault_Click", Err)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes without copying anything into BTsettings, so edits made in the dialog are
        ' discarded.
        Me.Close()
    End Sub
End Class
End Namespace
