' Stand-in for the library's radio and client: this device in the air of Air.vb.
Namespace Bluetooth.Net.Bluetooth
    Public Enum RadioMode
        Connectable
        Discoverable
    End Enum

    Public Class BluetoothRadio
        Private Shared s_primary As New BluetoothRadio
        Public Property Mode As RadioMode = RadioMode.Connectable

        Public Shared ReadOnly Property PrimaryRadio() As BluetoothRadio
            Get
                Join()
                Return s_primary
            End Get
        End Property
    End Class
End Namespace

Namespace Bluetooth.Net.Sockets
    Public Class BluetoothClient
        Public Sub Close()
        End Sub
    End Class
End Namespace
