Imports System.IO
Imports System.Net
Imports System.Threading

''' <summary>
''' Listens on the configured port over TCP. The bytes of one connection, up to its close, are one
''' job, handed to BeldaRel.SendData on a thread of its own.
''' </summary>
Public Class TCPListener
    Private _Business As BeldaRel
    Private _listener As Sockets.TcpListener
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
        _listener = New Sockets.TcpListener(IPAddress.Any, _Business.Port)
        _listener.Start()
        Dim listenThread As New Thread(AddressOf Listen) With {.IsBackground = True}
        listenThread.Start(_listener)
    End Sub

    ''' <summary>
    ''' The listener is let go before it stops, so its thread sees the stop as soon as it fails.
    ''' </summary>
    Public Sub StopListener()
        Dim stopping As Sockets.TcpListener = _listener
        _listener = Nothing
        If stopping IsNot Nothing Then
            stopping.Stop()
        End If
    End Sub

    Private Sub Listen(ByVal listenerObject As Object)
        Dim listener As Sockets.TcpListener = DirectCast(listenerObject, Sockets.TcpListener)
        While Not _doExit
            Try
                Dim data As Byte()
                Using client As Sockets.TcpClient = listener.AcceptTcpClient(), received As New MemoryStream()
                    client.GetStream().CopyTo(received)
                    data = received.ToArray()
                End Using
                If data.Length > 0 Then
                    RaiseEvent SetText(1, data.Length)
                    Dim sendThread As New Thread(AddressOf _Business.SendData)
                    sendThread.Start(data)
                End If
            Catch ex As Exception
                ' A stopped or replaced listener ends the loop; a failed connection is logged.
                If _doExit OrElse listener IsNot _listener Then
                    Exit While
                End If
                _Business.WriteToLog(ex, "TCPListener")
            End Try
        End While
    End Sub
End Class
