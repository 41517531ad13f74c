' Keeps a lock-guarded queue of file paths from the watch directory and sends each file's bytes
' through BeldaRel. Paths come from three sources: the initial directory scan, watcher Created
' events and an optional periodic rescan, all skipping excluded extensions. A one-second timer
' takes the first queued file that opens exclusively and hands its bytes to a new thread. That
' thread sends them, updates the queue and restarts the timer. StartListener must run first, since
' it fills _listOfFiles and calls StartWatcher, which creates the timers.
Imports System.IO
Imports System.Threading
Imports System.Timers
Imports System.Transactions

''' <summary>
''' Queues file paths from the watch directory and sends them one at a time. A path stays queued
''' until SendPDFData reports success, so a failed send is retried after the files queued behind
''' it.
''' </summary>
Public Class DIRListener
    Private Class ProxyData
        Property Bytes As Byte()
        Property FileName As String
    End Class

    ''' <summary>
    ''' Replaced by a new instance in StartListener, so WatchDirectory and the other settings are
    ''' read from the object created there.
    ''' </summary>
    Private _Business As BeldaRel = New BeldaRel(False)
    Private _listOfFiles As List(Of String)
    Private _timerFiles As Timers.Timer
    Private _timerRescan As Timers.Timer

    Private receiverDirWatcher As New FileSystemWatcher
    Public Event SetText(ByVal addPackets As Integer, ByVal addBytes As Long)
    Public Sub StartListener()
        _Business = New BeldaRel(False)
        If _timerFiles IsNot Nothing Then
            _timerFiles.Stop()
        End If
        If My.Computer.FileSystem.DirectoryExists(_Business.WatchDirectory) Then
            SyncLock _thisLock
                ' Extensions are compared without the dot, so "a.tmp" is excluded only if the list
                ' holds "tmp".
                _listOfFiles = (From f In Directory.GetFiles(_Business.WatchDirectory) Where Not _Business.ExcludeExtensionsList.Contains(Path.GetExtension(f).Replace(".", ""))).ToList()
            End SyncLock
        Else
            SyncLock _thisLock
                _listOfFiles = New List(Of String)()
            End SyncLock
        End If

        StartWatcher()
    End Sub

    Public Sub StopListener()
        If _timerFiles IsNot Nothing Then
            _timerFiles.Stop()
        End If
        If _timerRescan IsNot Nothing Then
            _timerRescan.Stop()
        End If
    End Sub

    Private Sub StartWatcher()
        Try
            If Not My.Computer.FileSystem.DirectoryExists(_Business.WatchDirectory) Then
                My.Computer.FileSystem.CreateDirectory(_Business.WatchDirectory)
            End If
            With receiverDirWatcher
                .Path = _Business.WatchDirectory
                ' Only file-name changes are watched; only the Created event is handled.
                .NotifyFilter = NotifyFilters.FileName
                .Filter = "*.*"
                .EnableRaisingEvents = True
                AddHandler .Created, AddressOf ReceiverDirWatcherChanged
                AddHandler .Error, AddressOf ReceiverDirWatcherError
            End With
            _timerFiles = New Timers.Timer() With {.Interval = 1000.0, .Enabled = True}
            AddHandler _timerFiles.Elapsed, AddressOf _timerFiles_Elapsed
            _timerFiles.Start()
            ' The rescan runs only for a positive RescanTimeout, used directly as the timer
            ' interval in milliseconds.
            If _Business.RescanTimeout > 0 Then
                _timerRescan = New Timers.Timer() With {.Interval = _Business.RescanTimeout, .Enabled = True}
                AddHandler _timerRescan.Elapsed, AddressOf _timerRescan_Elapsed
                _timerRescan.Start()
            End If
        Catch ex As Exception
            _Business.WriteToLog(ex, "StartWatcher", "")
        End Try
    End Sub

    Private Sub ReceiverDirWatcherError(sender As Object, e As ErrorEventArgs)
        _Business.WriteToLog(e.GetException(), "ReceiverDirWatcherError", "")
    End Sub
    Private _thisLock As New Object()
    Private Sub ReceiverDirWatcherChanged(sender As Object, e As FileSystemEventArgs)
        SyncLock _thisLock
            'Check if exists in list
            If Not _listOfFiles.Any(Function(ByVal item As String) item = My.Computer.FileSystem.CombinePath(receiverDirWatcher.Path, e.Name)) And Not _Business.ExcludeExtensionsList.Contains(Path.GetExtension(e.Name).Replace(".", "")) Then
                _listOfFiles.Add(My.Computer.FileSystem.CombinePath(receiverDirWatcher.Path, e.Name))
            End If
        End SyncLock
    End Sub

    Private Sub _timerFiles_Elapsed(sender As Object, e As ElapsedEventArgs)
        ' The timer stays stopped until this tick finds nothing or the send thread finishes, so at
        ' most one send is in flight.
        _timerFiles.Stop()
        Dim dataObj As ProxyData = New ProxyData() With {.FileName = String.Empty, .Bytes = Nothing}
        SyncLock _thisLock
            ' Paths are tried in queue order. One that cannot be opened with FileShare.None, for
            ' example because another process holds it, stays queued and the next is tried.
            For Each item As String In _listOfFiles
                'Open file
                Dim stream As FileStream = Nothing
                Try
                    stream = New FileStream(item, FileMode.Open, FileAccess.Read, FileShare.None)
                    ' A zero-length file gives an empty array, so it is still sent. A file over
                    ' Integer.MaxValue bytes makes CInt throw and is skipped like an unreadable
                    ' one.
                    Dim block As Byte() = New Byte(CInt(stream.Length - 1)) {}
                    Dim numBytesToRead As Integer = CInt(stream.Length)
                    Dim numBytesRead As Integer = 0
                    While numBytesToRead > 0
                        ' Read may return anything from 0 to numBytesToRead.
                        Dim n As Integer = stream.Read(block, numBytesRead, numBytesToRead)
                        ' The end of the file is reached.
                        If n = 0 Then
                            ' If the file shrinks while being read, the unread tail of block stays
                            ' zero.
                            Exit While
                        End If
                        numBytesRead += n
                        numBytesToRead -= n
                    End While
                    stream.Close()
                    dataObj.Bytes = block
                    BeldaRel.WriteMessageToCurrentLog(String.Format(My.Resources.Resources.ReceivedToFile, item), False)
                    dataObj.FileName = item
                    ' Only one file is taken per tick.
                    Exit For
                Catch ex As Exception
                    If stream IsNot Nothing Then
                        stream.Close()
                    End If
                    ' Cleared so a failure after a partial read leaves nothing to send.
                    dataObj.FileName = String.Empty
                    dataObj.Bytes = Nothing
                End Try
            Next
        End SyncLock
        If dataObj.FileName <> String.Empty AndAlso dataObj.Bytes IsNot Nothing Then
            Dim sendThread As Thread = New Thread(AddressOf SendDataFolder)
            sendThread.Start(dataObj)
        Else
            _timerFiles.Start()
        End If
    End Sub

    ''' <summary>
    ''' Runs on its own thread with the ProxyData from _timerFiles_Elapsed. SetText reports one
    ''' packet and its byte count before the send starts.
    ''' </summary>
    Private Sub SendDataFolder(ByVal dataObj As Object)
        Dim proxy As ProxyData = DirectCast(dataObj, ProxyData)
        Dim fileName As String = proxy.FileName

        RaiseEvent SetText(1, proxy.Bytes.Length)
        Dim sent As Boolean = _Business.SendPDFData(proxy.Bytes, proxy.FileName)
        SyncLock _thisLock
            _listOfFiles.Remove(fileName)
            ' A failed send goes to the end of the queue, so the files behind it are sent first.
            If Not sent Then
                _listOfFiles.Add(fileName)
            End If
        End SyncLock
        ' Restarted only after the queue reflects the send result, so the next tick sees the
        ' updated order.
        _timerFiles.Start()
    End Sub

    ''' <summary>
    ''' Adds files that are on disk but not queued, such as ones whose Created event was missed. The
    ''' timer is stopped during the scan so runs do not overlap.
    ''' </summary>
    Private Sub _timerRescan_Elapsed(sender As Object, e As EventArgs)
        _timerRescan.Stop()
        Dim watchDirectory As String = _Business.WatchDirectory
        If Directory.Exists(watchDirectory) Then
            SyncLock _thisLock
                For Each item As String In Directory.GetFiles(watchDirectory)
                    ' FirstOrDefault returning Nothing means the path is not yet queued.
                    If _listOfFiles.Where(Function(ByVal itemP As String) itemP = item).FirstOrDefault() Is Nothing And Not _Business.ExcludeExtensionsList.Contains(Path.GetExtension(item).Replace(".", "")) Then
                        _listOfFiles.Add(item)
                    End If
                Next
            End SyncLock
        End If
        _timerRescan.Start()
    End Sub

End Class
