' Keeps eight transfer settings in memory and persists them as named values under one subkey of
' HKEY_LOCAL_MACHINE. Each private field is filled by its matching reader when the object is
' built. Each property getter returns only the cached field. Each setter assigns the field first
' and then writes the new value to the registry at once. The readers open the key read-only and
' fall back to a fixed default when the value is missing, empty or unreadable.
' ReReadSettingsValues reloads every field from the registry, while SetDefaultSettingsValues
' changes five fields in memory without writing anything.
#Region "Imports"
Imports System
Imports System.IO.File
Imports System.IO.Path
Imports Microsoft.Win32
#End Region

Namespace SelmeNix
    Public Class clsBT
#Region "Declarations and constants"
        ''' <summary>
        ''' Every reader and writer resolves this path under Registry.LocalMachine, so all settings
        ''' share one key. Writing there normally needs administrative rights, and the writers do
        ''' not catch the resulting exception.
        ''' </summary>
        Const strSETTINGS_KEY = "Software\QuavoVel\BluEasy\Settings"
#End Region

#Region "Properties and other data storing"
        Private strAppPath As String = Application.StartupPath

        ''' <summary>
        ''' The writer stores this as its integer value, so SingleFile is kept as 0 and MultiFile as
        ''' 1.
        ''' </summary>
        Public Enum eSendingType
            SingleFile
            MultiFile
        End Enum

#Region "Server path"
        ''' <summary>
        ''' Field initializers run as part of construction before the body of New, so each new
        ''' instance reads every setting from the registry once.
        ''' </summary>
        Private m_InboxFolderPath As String = fReadInboxFolderPath()
        Public Property InboxFolderPath() As String
            Get
                Return m_InboxFolderPath
            End Get
            Set(ByVal pth As String)
                ' The field is assigned before the write, so if the registry write throws, the
                ' in-memory value already holds the new path while the stored one does not.
                m_InboxFolderPath = pth
                WritteInboxFolderPath(pth)
            End Set
        End Property
#End Region

#Region "Client path"
        Private m_OutboxFolderPath As String = fReadOutboxFolderPath()
        Public Property OutboxFolderPath() As String
            Get
                Return m_OutboxFolderPath
            End Get
            Set(ByVal pth As String)
                m_OutboxFolderPath = pth
                WritteOutboxFolderPath(pth)
            End Set
        End Property
#End Region

#Region "Master device name"
        Private m_MasterDevName As String = fReadMasterDevName()
        Public Property MasterDevName() As String
            Get
                Return m_MasterDevName
            End Get
            Set(ByVal dev As String)
                m_MasterDevName = dev
                WritteMasterDevName(dev)
            End Set
        End Property
#End Region

#Region "Master device address"
        Private m_MasterDevAddress As String = fReadMasterDevAddress()
        Public Property MasterDevAddress() As String
            Get
                Return m_MasterDevAddress
            End Get
            Set(ByVal address As String)
                m_MasterDevAddress = address
                WritteMasterDevAddress(address)
            End Set
        End Property
#End Region

#Region "Sending type"
        Private m_SendingType As eSendingType = fReadSendingType()
        Public Property SendingType() As eSendingType
            Get
                Return m_SendingType
            End Get
            Set(ByVal t As eSendingType)
                m_SendingType = t
                ' The enum is stored as an integer, and fReadSendingType converts that number
                ' back.
                WritteSendingType(CInt(t))
            End Set
        End Property
#End Region

#Region "Sending pause"
        Private m_SendingPause As Integer = fReadSendingPause()
        Public Property SendingPause() As Integer
            Get
                Return m_SendingPause
            End Get
            Set(ByVal p As Integer)
                m_SendingPause = p
                ' No range check is applied, so any integer, including zero or a negative one, is
                ' cached and stored as given.
                WritteSendingPause(p)
            End Set
        End Property
#End Region

#Region "Receiving option"
        Private m_ReceiveFromMyDevOnly As Boolean = fReadReceiveFromMyDevOnly()
        Public Property ReceiveFromMyDevOnly() As Boolean
            Get
                Return m_ReceiveFromMyDevOnly
            End Get
            Set(ByVal receive As Boolean)
                m_ReceiveFromMyDevOnly = receive
                ' The writer stores this as an integer, and the reader turns it back into a
                ' Boolean with CBool.
                WritteReceiveFromMyDevOnly(receive)
            End Set
        End Property
#End Region

#Region "Send include subfolders"
        Private m_SendIncludeSubFolders As Boolean = fReadSendIncludeSubFolders()
        Public Property SendIncludeSubFolders() As Boolean
            Get
                Return m_SendIncludeSubFolders
            End Get
            Set(ByVal include As Boolean)
                m_SendIncludeSubFolders = include
                WritteSendIncludeSubFolders(include)
            End Set
        End Property
#End Region
#End Region

#Region "Reading and writting"
#Region "Server path"
        Private Function fReadInboxFolderPath() As String
            Dim reg As RegistryKey = Registry.LocalMachine
            Try
                ' OpenSubKey returns Nothing when the key does not exist. The GetValue call then
                ' throws, and the Catch returns the default, so a first run without stored
                ' settings still yields a path.
                reg = reg.OpenSubKey(strSETTINGS_KEY)
                Dim inboxPath As Object = reg.GetValue("InboxFolderPath")

                ' This late-bound comparison treats a missing value (Nothing) like an empty
                ' string. For example, an absent value and a value set to "" both take the Else
                ' branch and return the Documents folder.
                If inboxPath <> "" Then
                    Return CStr(inboxPath)
                Else
                    Return My.Computer.FileSystem.SpecialDirectories.MyDocuments
                End If
            Catch ex As Exception
                'Do nothing and use default values
                Return My.Computer.FileSystem.SpecialDirectories.MyDocuments 'Default path
            Finally
                ' On the normal path reg has been reassigned to the opened subkey, so that subkey
                ' is what gets closed. If OpenSubKey returned Nothing, there is nothing to close.
                If reg IsNot Nothing Then reg.Close()
            End Try
        End Function

        ''' <summary>
        ''' CreateSubKey opens the key for writing, or creates it if it does not exist yet. Any
        ''' exception goes back to the property setter's caller.
        ''' </summary>
        Private Sub WritteInboxFolderPath(ByVal path As String)
            'Create/open subkey
            Dim SubKey As RegistryKey = Registry.LocalMachine.CreateSubKey(strSETTINGS_KEY)

            'Write value
            SubKey.SetValue("InboxFolderPath", path)
            SubKey.Close()
        End Sub
#End Region

#Region "Client path"
        Private Function fReadOutboxFolderPath() As String
            Dim reg As RegistryKey = Registry.LocalMachine
            Try
                reg = reg.OpenSubKey(strSETTINGS_KEY)
                Dim Outbox As Object = reg.GetValue("OutboxFolderPath")

                ' As with the inbox path, both a missing and an empty value fall through to the
                ' Documents folder.
                If Outbox <> "" Then
                    Return CStr(Outbox)
                Else
                    Return My.Computer.FileSystem.SpecialDirectories.MyDocuments
                End If
            Catch
                'Do nothing and use default values
                Return My.Computer.FileSystem.SpecialDirectories.MyDocuments
            Finally
                If reg IsNot Nothing Then reg.Close()
            End Try
        End Function

        Private Sub WritteOutboxFolderPath(ByVal path As String)
            'Create/open subkey
            Dim SubKey As RegistryKey = Registry.LocalMachine.CreateSubKey(strSETTINGS_KEY)

            'Write value
            SubKey.SetValue("OutboxFolderPath", path)
            SubKey.Close()
        End Sub
#End Region

#Region "Master device name"
        Private Function fReadMasterDevName() As String
            Dim reg As RegistryKey = Registry.LocalMachine
            Try
                reg = reg.OpenSubKey(strSETTINGS_KEY)
                Dim MasterDevName As Object = reg.GetValue("Master device name")

                If MasterDevName <> "" Then
                    Return CStr(MasterDevName)
                Else
                    ' This placeholder text is the default name shown when no master device name
                    ' has been stored.
                    Return "*not set yet*"
                End If
            Catch
                'Do nothing and use default values
                Return "*not set yet*"
            Finally
                If reg IsNot Nothing Then reg.Close()
            End Try
        End Function

        Private Sub WritteMasterDevName(ByVal name As String)
            'Create/open subkey
            Dim SubKey As RegistryKey = Registry.LocalMachine.CreateSubKey(strSETTINGS_KEY)

            'Write value
            SubKey.SetValue("Master device name", name)
            SubKey.Close()
        End Sub
#End Region

#Region "Master device address"
        Private Function fReadMasterDevAddress() As String
            Dim reg As RegistryKey = Registry.LocalMachine
            Try
                reg = reg.OpenSubKey(strSETTINGS_KEY)
                Dim MasterDevAddress As Object = reg.GetValue("Master device address")

                ' Both branches return an empty string when no address is stored, so callers
                ' cannot tell "missing" from "stored as empty".
                If MasterDevAddress <> "" Then
                    Return CStr(MasterDevAddress)
                Else
                    Return ""
                End If
            Catch
                'Do nothing and use default values
                Return ""
            Finally
                If reg IsNot Nothing Then reg.Close()
            End Try
        End Function

        Private Sub WritteMasterDevAddress(ByVal address As String)
            'Create/open subkey
            Dim SubKey As RegistryKey = Registry.LocalMachine.CreateSubKey(strSETTINGS_KEY)

            'Write value
            SubKey.SetValue("Master device address", address)
            SubKey.Close()
        End Sub
#End Region

#Region "Sending type"
        Private Function fReadSendingType() As eSendingType
            Dim reg As RegistryKey = Registry.LocalMachine
            Try
                reg = reg.OpenSubKey(strSETTINGS_KEY)
                ' When the value is missing, GetValue returns Nothing, and CType turns it into 0,
                ' which is SingleFile. A stored number that matches neither member is returned
                ' unchanged as an eSendingType.
                Return CType(reg.GetValue("Sending type"), eSendingType)
            Catch
                'Do nothing and use default values
                Return eSendingType.SingleFile
            Finally
                If reg IsNot Nothing Then reg.Close()
            End Try
        End Function

        ''' <summary>
        ''' The value arrives as an Integer, so SetValue stores it as a number rather than as text.
        ''' </summary>
        Private Sub WritteSendingType(ByVal type As Integer)
            'Create/open subkey
            Dim SubKey As RegistryKey = Registry.LocalMachine.CreateSubKey(strSETTINGS_KEY)

            'Write value
            SubKey.SetValue("Sending type", type)
            SubKey.Close()
        End Sub
#End Region

#Region "Sending pause"
        Private Function fReadSendingPause() As Integer
            Dim reg As RegistryKey = Registry.LocalMachine
            Try
                reg = reg.OpenSubKey(strSETTINGS_KEY)
                Dim v As Object = reg.GetValue("SendingPause")

                ' Only a missing value selects the default here. A stored value that CInt cannot
                ' convert throws and is caught, which also gives 100.
                If v IsNot Nothing Then
                    Return CInt(v)
                Else
                    Return 100 'Default value
                End If
            Catch
                'Do nothing and use default values
                Return 100 'Default value
            Finally
                If reg IsNot Nothing Then reg.Close()
            End Try
        End Function

        Private Sub WritteSendingPause(ByVal period As Integer)
            'Create/open subkey
            Dim SubKey As RegistryKey = Registry.LocalMachine.CreateSubKey(strSETTINGS_KEY)

            'Write value
            SubKey.SetValue("SendingPause", period)
            SubKey.Close()
        End Sub
#End Region

#Region "Receiving option"
        Private Function fReadReceiveFromMyDevOnly() As Boolean
            Dim reg As RegistryKey = Registry.LocalMachine
            Try
                reg = reg.OpenSubKey(strSETTINGS_KEY)
                ' The writer stores True as -1 and False as 0.
                Dim v As Object = reg.GetValue("ReceiveFromMyDevOnly")

                If v IsNot Nothing Then
                    ' CBool maps any nonzero number to True, so the -1 written for True reads back
                    ' as True and 0 reads back as False.
                    Return CBool(v)
                Else
                    Return True 'Default value
                End If
            Catch
                'Do nothing and use default values
                Return True 'Default value
            Finally
                If reg IsNot Nothing Then reg.Close()
            End Try
        End Function

        ''' <summary>
        ''' CInt(True) is -1 in Visual Basic, so the stored number is -1 or 0, never 1.
        ''' </summary>
        Private Sub WritteReceiveFromMyDevOnly(ByVal receive As Boolean)
            'Create/open subkey
            Dim SubKey As RegistryKey = Registry.LocalMachine.CreateSubKey(strSETTINGS_KEY)

            'Write value
            SubKey.SetValue("ReceiveFromMyDevOnly", CInt(receive))
            SubKey.Close()
        End Sub
#End Region

#Region "Send include subfolders"
        Private Function fReadSendIncludeSubFolders() As Boolean
            Dim reg As RegistryKey = Registry.LocalMachine
            Try
                reg = reg.OpenSubKey(strSETTINGS_KEY)
                Dim v As Object = reg.GetValue("SendIncludeSubFolders")

                ' An absent value means subfolders are not included. Any stored value goes through
                ' CBool, so a stored 0 gives False and -1 gives True.
                If v IsNot Nothing Then
                    Return CBool(v)
                Else
                    Return False 'Default value
                End If
            Catch
                'Do nothing and use default values
                Return False 'Default value
            Finally
                If reg IsNot Nothing Then reg.Close()
            End Try
        End Function

        Private Sub WritteSendIncludeSubFolders(ByVal include As Boolean)
            'Create/open subkey
            Dim SubKey As RegistryKey = Registry.LocalMachine.CreateSubKey(strSETTINGS_KEY)

            'Write value
            SubKey.SetValue("SendIncludeSubFolders", CInt(include))
            SubKey.Close()
        End Sub
#End Region
#End Region

#Region "Methods"
        ''' <summary>
        ''' All fields have already been loaded by their initializers by the time this body runs.
        ''' </summary>
        Public Sub New()
            'Do nothing
        End Sub
        ''' <summary>
        ''' Only the two paths, the pause and the two options are reset, and only in memory. The
        ''' master device name, address and sending type keep their values. Nothing is written, so a
        ''' later ReReadSettingsValues brings the stored values back; assigning through the
        ''' properties is what persists a default.
        ''' </summary>
        Public Sub SetDefaultSettingsValues()
            'Reset settings values
            m_InboxFolderPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            m_OutboxFolderPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            ' These values match the readers' fallbacks, so a reset gives the same result as a
            ' first read with no stored settings.
            m_SendingPause = 100
            m_ReceiveFromMyDevOnly = True
            m_SendIncludeSubFolders = False
        End Sub

        ''' <summary>
        ''' Overwrites every cached field with the stored value, or with each reader's default
        ''' where the value is missing or unreadable.
        ''' </summary>
        Public Sub ReReadSettingsValues()
            ''Read again setings values
            m_InboxFolderPath = fReadInboxFolderPath()
            m_OutboxFolderPath = fReadOutboxFolderPath()
            m_MasterDevName = fReadMasterDevName()
            m_MasterDevAddress = fReadMasterDevAddress()
            m_SendingType = fReadSendingType()
            m_SendingPause = fReadSendingPause()
            m_ReceiveFromMyDevOnly = fReadReceiveFromMyDevOnly()
            ' Each reader opens and closes the key on its own, so this call opens the registry key
            ' eight times, and a value that fails to read falls back without affecting the others.
            m_SendIncludeSubFolders = fReadSendIncludeSubFolders()
        End Sub
#End Region
    End Class
End Namespace
