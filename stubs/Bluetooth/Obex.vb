' Stand-in for the library's OBEX classes: pushes go through the folder of Air.vb.
Namespace Bluetooth.Net
    Public Enum ObexTransport
        Bluetooth
    End Enum

    <Flags()> Public Enum ObexStatusCode
        OK = &H20
        Final = &H80
    End Enum

    Public Class ObexListener
        Private m_listening As Boolean

        ''' <summary>
        ''' The transport argument is ignored in this stub; the library's listener uses it to choose
        ''' what it listens on.
        ''' </summary>
        Public Sub New(ByVal transport As ObexTransport)
        End Sub

        Public ReadOnly Property IsListening() As Boolean
            Get
                Return m_listening
            End Get
        End Property

        Public Sub Start()
            Air.Join()
            m_listening = True
        End Sub

        Public Sub [Stop]()
            m_listening = False
        End Sub

        ' Waits for the oldest push to this device; throws once the listener is stopped.
        Public Function GetContext() As ObexListenerContext
            While m_listening
                Dim pushes As String() = Directory.GetDirectories(DeviceFolder(MyAddress()), "push-*")
                If pushes.Length > 0 Then
                    Array.Sort(pushes, StringComparer.Ordinal)
                    Dim pushed As String = Directory.GetFiles(pushes(0))(0)
                    Dim request As New ObexListenerRequest("/" & Path.GetFileName(pushed), File.ReadAllBytes(pushed))
                    Directory.Delete(pushes(0), True)
                    Return New ObexListenerContext(request)
                End If
                Threading.Thread.Sleep(50)
            End While
            Throw New InvalidOperationException("The listener is stopped.")
        End Function
    End Class

    Public Class ObexListenerContext
        Public ReadOnly Request As ObexListenerRequest

        Friend Sub New(ByVal request As ObexListenerRequest)
            Me.Request = request
        End Sub
    End Class

    Public Class ObexListenerRequest
        Private ReadOnly m_body As Byte()
        Public ReadOnly RawUrl As String

        Friend Sub New(ByVal rawUrl As String, ByVal body As Byte())
            Me.RawUrl = rawUrl
            m_body = body
        End Sub

        Public Sub WriteFile(ByVal fileName As String)
            File.WriteAllBytes(fileName, m_body)
        End Sub
    End Class

    Public Class ObexWebRequest
        Private ReadOnly m_uri As Uri
        Private m_body As Byte() = New Byte() {}

        Public Sub New(ByVal requestUri As Uri)
            m_uri = requestUri
        End Sub

        Public Sub ReadFile(ByVal fileName As String)
            m_body = File.ReadAllBytes(fileName)
        End Sub

        ' Pushes the body to obex://ADDRESS/NAME.
        Public Function GetResponse() As ObexWebResponse
            Dim target As String() = m_uri.OriginalString.Substring("obex://".Length).Split(New Char() {"/"c}, 2)
            Push(target(0), target(1), m_body)
            Return New ObexWebResponse()
        End Function
    End Class

    Public Class ObexWebResponse
        ''' <summary>
        ''' The status is fixed to OK and Final in this stub; the library's response carries the
        ''' code that the receiving device answered with.
        ''' </summary>
        Public ReadOnly StatusCode As ObexStatusCode = ObexStatusCode.OK Or ObexStatusCode.Final

        Public Sub Close()
        End Sub
    End Class
End Namespace
