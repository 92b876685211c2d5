' Stand-in for the library's device picker: lists the other devices in the air of Air.vb by name.
Imports System.Windows.Forms
Imports Bluetooth.Net

Namespace Bluetooth.Windows.Forms
    Public Class BluetoothDeviceInfo
        Public ReadOnly DeviceAddress As String
        Public ReadOnly DeviceName As String

        Friend Sub New(ByVal address As String, ByVal name As String)
            DeviceAddress = address
            DeviceName = name
        End Sub

        Public Overrides Function ToString() As String
            Return DeviceName
        End Function
    End Class

    Public Class SelectBluetoothDeviceDialog
        Inherits Form

        Private ReadOnly lstDevices As New ListBox With {.Dock = DockStyle.Fill}

        Public Sub New()
            Text = "Select Bluetooth Device"
            Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom}
            ' Lists the device folders already in the air at once, with no search and no wait, and
            ' skips this device; the library's dialog searches for devices in range.
            For Each device As String In Directory.GetDirectories(Air.Folder())
                Dim address As String = Path.GetFileName(device)
                If address <> Air.MyAddress() AndAlso File.Exists(Path.Combine(device, "name")) Then
                    lstDevices.Items.Add(New BluetoothDeviceInfo(address, File.ReadAllText(Path.Combine(device, "name"))))
                End If
            Next
            If lstDevices.Items.Count > 0 Then lstDevices.SelectedIndex = 0 Else btnOK.Enabled = False
            Controls.AddRange(New Control() {lstDevices, btnOK, btnCancel})
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub

        Public ReadOnly Property SelectedDevice() As BluetoothDeviceInfo
            Get
                Return CType(lstDevices.SelectedItem, BluetoothDeviceInfo)
            End Get
        End Property
    End Class
End Namespace
