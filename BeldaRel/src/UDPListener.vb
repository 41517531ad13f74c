Imports System.Net
Imports System.Threading

''' <summary>
''' Listens on the configured port over UDP. One datagram is one job, handed to BeldaRel.SendData
''' on a thread of its own.
''' </summary>
Public Class UDPListener
    Private _Business As BeldaRel
    Private _client As Sockets.UdpClient
    Private _doExit As Boolean = False
    Public Event SetText(ByVal addPackets As Integer, ByVal addBytes As Long)

    ''' <summary>
    ''' Setting True ends the listening; False, as on a plain hide, leaves it running.
    ''' </summary>
    Public Property DoExit As Boolean
        Get
            Return _doExit
        End Get
        Set(value As Boolean)
            _doExit = value
            If value Then
                StopListener()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads the settings anew, so a restart takes the port saved in the settings dialog.
    ''' </summary>
    Public Sub StartListener()
        _Business = New BeldaRel(True)
        _doExit = False
        _client = New Sockets.UdpClient(New IPEndPoint(IPAddress.Any, _Business.Port))
        Dim listenThread As New Thread(AddressOf Listen) With {.IsBackground = True}
        listenThread.Start(_client)
    End Sub

    Public Sub StopListener()
        If _client IsNot Nothing Then
            _client.Close()
        End If
    End Sub

    Private Sub Listen(ByVal clientObject As Object)
        Dim client As Sockets.UdpClient = DirectCast(clientObject, Sockets.UdpClient)
        Dim remote As New IPEndPoint(IPAddress.Any, 0)
        While Not _doExit
            Try
                Dim data As Byte() = client.Receive(remote)
                If data.Length > 0 Then
                    RaiseEvent SetText(1, data.Length)
                    Dim sendThread As New Thread(AddressOf _Business.SendData)
                    sendThread.Start(data)
                End If
            Catch ex As Exception
                ' A closed client ends the loop; any other failure is logged.
                If _doExit OrElse client.Client Is Nothing OrElse Not client.Client.IsBound Then
                    Exit While
                End If
                _Business.WriteToLog(ex, "UDPListener")
            End Try
        End While
    End Sub
End Class
