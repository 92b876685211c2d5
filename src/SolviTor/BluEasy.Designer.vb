Namespace SolviTor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BluEasy
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BluEasy))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnuServerAddress = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.mnuCmdReadFileList = New System.Windows.Forms.MenuItem()
        Me.mnuCmdRefreshFileList = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.mnuCmdDownloadFile = New System.Windows.Forms.MenuItem()
        Me.mnuCmdOpenFile = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.mnuBeamer = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.mnuDownloadFolder = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnuAbout = New System.Windows.Forms.MenuItem()
        Me.mnuExit = New System.Windows.Forms.MenuItem()
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.ofdFileToBeam = New System.Windows.Forms.OpenFileDialog()
        Me.lvwFileList = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem4)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem6)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem2)
        Me.MainMenu1.MenuItems.Add(Me.mnuExit)
        '
        'MenuItem4
        '
        Me.MenuItem4.MenuItems.Add(Me.MenuItem1)
        Me.MenuItem4.MenuItems.Add(Me.MenuItem3)
        Me.MenuItem4.MenuItems.Add(Me.MenuItem8)
        Me.MenuItem4.MenuItems.Add(Me.MenuItem9)
        Me.MenuItem4.MenuItems.Add(Me.MenuItem5)
        Me.MenuItem4.MenuItems.Add(Me.mnuBeamer)
        Me.MenuItem4.Text = "Commands "
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.mnuServerAddress)
        Me.MenuItem1.Text = "Server"
        '
        'mnuServerAddress
        '
        Me.mnuServerAddress.Text = "xxxxxxxx"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "-"
        '
        'MenuItem8
        '
        Me.MenuItem8.MenuItems.Add(Me.mnuCmdReadFileList)
        Me.MenuItem8.MenuItems.Add(Me.mnuCmdRefreshFileList)
        Me.MenuItem8.Text = "File list"
        '
        'mnuCmdReadFileList
        '
        Me.mnuCmdReadFileList.Text = "Download"
        '
        'mnuCmdRefreshFileList
        '
        Me.mnuCmdRefreshFileList.Text = "Refresh"
        '
        'MenuItem9
        '
        Me.MenuItem9.MenuItems.Add(Me.mnuCmdDownloadFile)
        Me.MenuItem9.MenuItems.Add(Me.mnuCmdOpenFile)
        Me.MenuItem9.Text = "File"
        '
        'mnuCmdDownloadFile
        '
        Me.mnuCmdDownloadFile.Text = "Download"
        '
        'mnuCmdOpenFile
        '
        Me.mnuCmdOpenFile.Text = "Open"
        '
        'MenuItem5
        '
        Me.MenuItem5.Text = "-"
        '
        'mnuBeamer
        '
        Me.mnuBeamer.Text = "Beamer"
        '
        'MenuItem6
        '
        Me.MenuItem6.MenuItems.Add(Me.MenuItem7)
        Me.MenuItem6.Text = "Options"
        '
        'MenuItem7
        '
        Me.MenuItem7.MenuItems.Add(Me.mnuDownloadFolder)
        Me.MenuItem7.Text = "Download Folder"
        '
        'mnuDownloadFolder
        '
        Me.mnuDownloadFolder.Text = "\My Documents"
        '
        'MenuItem2
        '
        Me.MenuItem2.MenuItems.Add(Me.mnuAbout)
        Me.MenuItem2.Text = "Help "
        '
        'mnuAbout
        '
        Me.mnuAbout.Text = "About"
        '
        'mnuExit
        '
        Me.mnuExit.Text = "Exit"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 246)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(240, 22)
        Me.StatusBar1.Text = "StatusBar1"
        '
        'ofdFileToBeam
        '
        Me.ofdFileToBeam.Filter = "AllFiles|*.*"
        '
        'lvwFileList
        '
        Me.lvwFileList.CheckBoxes = True
        Me.lvwFileList.Columns.Add(Me.ColumnHeader1)
        Me.lvwFileList.Columns.Add(Me.ColumnHeader3)
        Me.lvwFileList.Columns.Add(Me.ColumnHeader4)
        Me.lvwFileList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwFileList.FullRowSelect = True
        Me.lvwFileList.Location = New System.Drawing.Point(0, 0)
        Me.lvwFileList.Name = "lvwFileList"
        Me.lvwFileList.Size = New System.Drawing.Size(240, 246)
        Me.lvwFileList.TabIndex = 8
        Me.lvwFileList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "name"
        Me.ColumnHeader1.Width = 164
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "size"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader3.Width = 59
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "path"
        Me.ColumnHeader4.Width = 0
        '
        'BluEasy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.lvwFileList)
        Me.Controls.Add(Me.StatusBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "BluEasy"
        Me.Text = "BluEasy"
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCmdReadFileList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCmdRefreshFileList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCmdDownloadFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCmdOpenFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents ofdFileToBeam As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents lvwFileList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuServerAddress As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBeamer As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDownloadFolder As System.Windows.Forms.MenuItem
End Class
End Namespace
