' Stand-in for the air between Bluetooth devices, for a machine with no Bluetooth radio. Devices meet
' in the folder BLUETOOTH_AIR (default: BluetoothAir under the temp folder). A device is a subfolder
' named by its address that holds a file "name" with its name; a push is a subfolder "push-STAMP" of
' the receiving device holding the pushed file, moved there whole once it is written.
Namespace Bluetooth.Net
    Friend Module Air
        Friend Function Folder() As String
            Dim air As String = Environment.GetEnvironmentVariable("BLUETOOTH_AIR")
            If String.IsNullOrEmpty(air) Then air = Path.Combine(Path.GetTempPath(), "BluetoothAir")
            Directory.CreateDirectory(air)
            Return air
        End Function

        Friend Function MyAddress() As String
            Dim address As String = Environment.GetEnvironmentVariable("BLUETOOTH_ADDRESS")
            If String.IsNullOrEmpty(address) Then address = "0010C6A1B2C3"
            Return address.ToUpperInvariant()
        End Function

        Friend Function DeviceFolder(ByVal address As String) As String
            Return Path.Combine(Folder(), address.ToUpperInvariant())
        End Function

        ' Puts this device in the air, under its address and name.
        Friend Sub Join()
            Dim name As String = Environment.GetEnvironmentVariable("BLUETOOTH_NAME")
            If String.IsNullOrEmpty(name) Then name = Environment.MachineName
            Directory.CreateDirectory(DeviceFolder(MyAddress()))
            File.WriteAllText(Path.Combine(DeviceFolder(MyAddress()), "name"), name)
        End Sub

        Friend Sub Push(ByVal address As String, ByVal name As String, ByVal body As Byte())
            Dim device As String = DeviceFolder(address)
            If Not File.Exists(Path.Combine(device, "name")) Then
                Throw New Global.System.Net.WebException("No device " & address & " in range.")
            End If
            Dim stamp As String = DateTime.UtcNow.Ticks.ToString("D20") & "-" & Guid.NewGuid().ToString("N")
            Dim part As String = Path.Combine(device, "part-" & stamp)
            Directory.CreateDirectory(part)
            File.WriteAllBytes(Path.Combine(part, name), body)
            Directory.Move(part, Path.Combine(device, "push-" & stamp))
        End Sub
    End Module
End Namespace
