Namespace SelmeNix
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblInboxFolder = New System.Windows.Forms.Label
        Me.btnInboxFolder = New System.Windows.Forms.Button
        Me.btnOutboxFolder = New System.Windows.Forms.Button
        Me.lblOutboxFolder = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.nudSendingPause = New System.Windows.Forms.NumericUpDown
        Me.chkReceiveFromMyDevOnly = New System.Windows.Forms.CheckBox
        Me.chkIncludeSubFolders = New System.Windows.Forms.CheckBox
        Me.btnDefault = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        CType(Me.nudSendingPause, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOK.Location = New System.Drawing.Point(16, 181)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(184, 181)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 79)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Sending folder:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Receiving folder:"
        '
        'lblInboxFolder
        '
        Me.lblInboxFolder.BackColor = System.Drawing.Color.White
        Me.lblInboxFolder.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInboxFolder.Location = New System.Drawing.Point(105, 15)
        Me.lblInboxFolder.Name = "lblInboxFolder"
        Me.lblInboxFolder.Size = New System.Drawing.Size(123, 15)
        Me.lblInboxFolder.TabIndex = 4
        '
        'btnInboxFolder
        '
        Me.btnInboxFolder.Location = New System.Drawing.Point(234, 11)
        Me.btnInboxFolder.Name = "btnInboxFolder"
        Me.btnInboxFolder.Size = New System.Drawing.Size(25, 23)
        Me.btnInboxFolder.TabIndex = 5
        Me.btnInboxFolder.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnInboxFolder, "Change your receiving folder")
        Me.btnInboxFolder.UseVisualStyleBackColor = True
        '
        'btnOutboxFolder
        '
        Me.btnOutboxFolder.Location = New System.Drawing.Point(234, 74)
        Me.btnOutboxFolder.Name = "btnOutboxFolder"
        Me.btnOutboxFolder.Size = New System.Drawing.Size(25, 23)
        Me.btnOutboxFolder.TabIndex = 7
        Me.btnOutboxFolder.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnOutboxFolder, "Change your sending folder")
        Me.btnOutboxFolder.UseVisualStyleBackColor = True
        '
        'lblOutboxFolder
        '
        Me.lblOutboxFolder.BackColor = System.Drawing.Color.White
        Me.lblOutboxFolder.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOutboxFolder.Location = New System.Drawing.Point(105, 79)
        Me.lblOutboxFolder.Name = "lblOutboxFolder"
        Me.lblOutboxFolder.Size = New System.Drawing.Size(123, 15)
        Me.lblOutboxFolder.TabIndex = 6
        '
        'nudSendingPause
        '
        Me.nudSendingPause.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.nudSendingPause.Location = New System.Drawing.Point(103, 143)
        Me.nudSendingPause.Maximum = New Decimal(New Integer() {60000, 0, 0, 0})
        Me.nudSendingPause.Name = "nudSendingPause"
        Me.nudSendingPause.Size = New System.Drawing.Size(67, 20)
        Me.nudSendingPause.TabIndex = 10
        Me.nudSendingPause.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.nudSendingPause, "Set pause between two " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "files sending (in miliseconds).")
        Me.nudSendingPause.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'chkReceiveFromMyDevOnly
        '
        Me.chkReceiveFromMyDevOnly.AutoSize = True
        Me.chkReceiveFromMyDevOnly.Location = New System.Drawing.Point(95, 40)
        Me.chkReceiveFromMyDevOnly.Name = "chkReceiveFromMyDevOnly"
        Me.chkReceiveFromMyDevOnly.Size = New System.Drawing.Size(165, 17)
        Me.chkReceiveFromMyDevOnly.TabIndex = 12
        Me.chkReceiveFromMyDevOnly.Text = "Receive from my device only!"
        Me.ToolTip1.SetToolTip(Me.chkReceiveFromMyDevOnly, "If checked, only files received from " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "your device will be saved!")
        Me.chkReceiveFromMyDevOnly.UseVisualStyleBackColor = True
        '
        'chkIncludeSubFolders
        '
        Me.chkIncludeSubFolders.AutoSize = True
        Me.chkIncludeSubFolders.Location = New System.Drawing.Point(95, 103)
        Me.chkIncludeSubFolders.Name = "chkIncludeSubFolders"
        Me.chkIncludeSubFolders.Size = New System.Drawing.Size(159, 17)
        Me.chkIncludeSubFolders.TabIndex = 13
        Me.chkIncludeSubFolders.Text = "Include files from sub-folders"
        Me.ToolTip1.SetToolTip(Me.chkIncludeSubFolders, "Select to receive list/files from selected folder (sending folder) only," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "or to be abl" & _
                "e to receive all files from all sub-folders also." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Make sure you have permi" & _
                "ssion to access all sub-folders!")
        Me.chkIncludeSubFolders.UseVisualStyleBackColor = True
        '
        'btnDefault
        '
        Me.btnDefault.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnDefault.Location = New System.Drawing.Point(100, 181)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(75, 23)
        Me.btnDefault.TabIndex = 8
        Me.btnDefault.Text = "Default"
        Me.btnDefault.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 145)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(81, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Sending pause:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(176, 145)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "miliseconds."
        '
        'frmSettings
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(276, 213)
        Me.Controls.Add(Me.chkIncludeSubFolders)
        Me.Controls.Add(Me.chkReceiveFromMyDevOnly)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.nudSendingPause)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnDefault)
        Me.Controls.Add(Me.btnOutboxFolder)
        Me.Controls.Add(Me.lblOutboxFolder)
        Me.Controls.Add(Me.btnInboxFolder)
        Me.Controls.Add(Me.lblInboxFolder)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Settings"
        CType(Me.nudSendingPause, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblInboxFolder As System.Windows.Forms.Label
    Friend WithEvents btnInboxFolder As System.Windows.Forms.Button
    Friend WithEvents btnOutboxFolder As System.Windows.Forms.Button
    Friend WithEvents lblOutboxFolder As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnDefault As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents nudSendingPause As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkReceiveFromMyDevOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncludeSubFolders As System.Windows.Forms.CheckBox
End Class
End Namespace
