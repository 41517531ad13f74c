' Runs a receiver from a window that mostly stays hidden behind a tray icon. It starts one TCP,
' UDP or folder listener chosen by the configured protocol, and adds the packet and byte counts
' that listener reports to two on-screen fields. A one-second timer polls a Windows service and
' fully exits the application once that service is running. Closing the window only hides it
' unless _doExit was set first, by the Exit menu item or by the timer.
Imports BeldaRel
Imports System.ServiceProcess

Public Class RalmeTecForm
    ''' <summary>
    ''' Matches SetText, so a call from a listener thread can be re-sent to the UI thread through
    ''' Invoke.
    ''' </summary>
    Delegate Sub SetTextCallback(ByVal addPackets As Integer, ByVal addBytes As Long)


    ''' <summary>
    ''' WithEvents lets Listeners_SetText receive the SetText event of whichever listener is active.
    ''' </summary>
    Private WithEvents _TCPListener As TCPListener = Nothing
    Private WithEvents _UDPListener As UDPListener = Nothing
    Private WithEvents _DIRListener As DIRListener = Nothing

    ''' <summary>
    ''' Lets FormClosing tell a real exit from a click on the window's close box, which only hides
    ''' the form.
    ''' </summary>
    Dim _doExit As Boolean = False
    Dim _Business As New BeldaRel.BeldaRel(True)
    ''' <summary>
    ''' Enabled at construction, so polling starts as soon as the form exists, before Load runs.
    ''' </summary>
    Private WithEvents _serviceTimer As New Timer With {.Interval = 1000, .Enabled = True}

    Private Sub RunReceiver()
        VersionLabel.Text = String.Format(My.Resources.Version, " ") + My.Application.Info.Version.ToString()

        BeldaRel.BeldaRel.WriteMessageToCurrentLog(My.Resources.StartApplication +
                                            String.Format(My.Resources.Version, ": ") +
                                            VersionLabel.Text, False)
        Me.Hide()
        _serviceTimer.Start()

        ' Every existing listener is stopped before the configured one starts, so new settings
        ' from the dialog take effect and only one listener runs.
        If _TCPListener IsNot Nothing Then _TCPListener.StopListener()
        If _UDPListener IsNot Nothing Then _UDPListener.StopListener()
        If _DIRListener IsNot Nothing Then _DIRListener.StopListener()

        If _Business.Protocol = BeldaRel.BeldaRel.SettingValues.TcpIp Then
            If _TCPListener Is Nothing Then
                _TCPListener = New TCPListener
            End If
            _TCPListener.StartListener()

        ElseIf _Business.Protocol = BeldaRel.BeldaRel.SettingValues.Udp Then
            If _UDPListener Is Nothing Then
                _UDPListener = New UDPListener
            End If
            _UDPListener.StartListener()
        ElseIf _Business.Protocol = BeldaRel.BeldaRel.SettingValues.Dir Then
            If _DIRListener Is Nothing Then
                _DIRListener = New DIRListener
            End If
            _DIRListener.StartListener()
        Else
            ' No known protocol is set. OK re-enters RunReceiver with the new settings, repeating
            ' until a valid protocol is chosen or the user cancels, which ends the application.
            Using setDlg = New SettingsForm(_Business)
                If setDlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    RunReceiver()
                Else
                    Application.Exit()
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Adds to the running totals, starting from 0 when a field holds non-numeric text. For
    ''' example, "5" plus addPackets 3 shows "8". Failures such as an Integer overflow are logged,
    ''' not rethrown.
    ''' </summary>
    Private Sub SetText(ByVal addPackets As Integer, ByVal addBytes As Long)
        Try
            ' A listener can raise its event off the UI thread, so the call is marshalled back
            ' before any control is touched.
            If PacketsReceivedField.InvokeRequired Then
                Dim d As New SetTextCallback(AddressOf SetText)
                Invoke(d, New Object() {addPackets, addBytes})
            Else
                PacketsReceivedField.Text =
                    (If(IsNumeric(PacketsReceivedField.Text), CType(PacketsReceivedField.Text, Integer), 0) +
                     addPackets).ToString
                DataReceivedField.Text =
                    (If(IsNumeric(DataReceivedField.Text), CType(DataReceivedField.Text, Long), 0) + addBytes) _
                        .ToString
            End If
        Catch ex As Exception
            _Business.WriteToLog(ex, "SetText", "")
        End Try
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        _doExit = True
        Me.Close()
    End Sub


    ''' <summary>
    ''' Shared by the menu item and a double-click on the tray icon to bring back the hidden window
    ''' and restore it from minimized.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click, RalmeTecNotifyIcon.DoubleClick
        Me.Hide()
        Me.Show()
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub HideButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HideAction.Click
        Me.Hide()
    End Sub


    Private Sub RalmeTecForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        _serviceTimer.Stop()
        _serviceTimer.Dispose()
        ' Removes the tray icon so it does not linger after the process ends.
        RalmeTecNotifyIcon.Visible = False
    End Sub

    Private Sub RalmeTecForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Me.Hide()
        ' A user close is cancelled unless _doExit is set, which turns the close box into a hide.
        ' Other close reasons, such as system shutdown, are not cancelled.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = Not _doExit
        End If

        ' The close reason is logged even when the close is then cancelled.
        BeldaRel.BeldaRel.WriteMessageToCurrentLog(e.CloseReason.ToString, False)
        If _TCPListener IsNot Nothing Then
            _TCPListener.DoExit = _doExit
        End If

        If _UDPListener IsNot Nothing Then
            _UDPListener.DoExit = _doExit
        End If

        ' Like the other listeners, the folder is watched on while the window only hides.
        If _DIRListener IsNot Nothing AndAlso _doExit Then
            _DIRListener.StopListener()
        End If
    End Sub

    Private Sub ReceiverDirWatcher_Error(ByVal sender As System.Object, ByVal e As System.IO.ErrorEventArgs) Handles ReceiverDirWatcher.Error
        _Business.WriteToLog(e.GetException(), "ReceiverDirWatcher_Error", "")
    End Sub

    Private Sub RalmeTecForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Using setDlg = New SettingsForm(_Business)
                ' The dialog is shown only when the stored settings fail validation, and its
                ' result is ignored here.
                If Not setDlg.InputValidate(SettingsForm.SettingValidation.All) Then
                    setDlg.ShowDialog()
                End If
                ' Default values are created only when a test connection with the current settings
                ' succeeds.
                If setDlg.InputValidate(SettingsForm.SettingValidation.TestConnection) Then
                    _Business.CreateDefaultValues()
                End If
            End Using
            _serviceTimer.Start()
            RunReceiver()
        Catch ex As Exception
            _Business.WriteToLog(ex, "RalmeTecForm_Load", "")
        End Try

    End Sub


    Private Sub SettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingsToolStripMenuItem.Click
        Try
            Using setDlg = New SettingsForm(_Business)
                ' Only OK restarts the receiver, which stops the running listener and starts the
                ' one now configured.
                If setDlg.ShowDialog() = DialogResult.OK Then
                    RunReceiver()
                End If
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
            _Business.WriteToLog(ex, "SettingsToolStripMenuItem_Click", "")
        End Try
    End Sub

    Private Sub _serviceTimer_Tick(sender As Object, e As EventArgs) Handles _serviceTimer.Tick
        Try
            ' The timer is stopped while the service is queried, so a slow query cannot overlap
            ' the next tick.
            _serviceTimer.Stop()
            Dim serviceRunning As Boolean = False
            Using controller = New ServiceController(BeldaRel.BeldaRel.ServiceName)
                If controller.Status = ServiceProcess.ServiceControllerStatus.Running Then
                    serviceRunning = True
                    BeldaRel.BeldaRel.WriteMessageToCurrentLog(
                        "Service CDPeSignImporter was running. Application stopped.", False)
                Else
                    serviceRunning = False
                End If
            End Using

            If serviceRunning Then
                ' Setting _doExit first keeps FormClosing from cancelling this close, so the
                ' application really ends.
                _doExit = True
                Me.Close()
            Else
                _serviceTimer.Start()
            End If
        Catch
            ' A failed status query does not end the polling.
            _serviceTimer.Start()
        End Try
    End Sub

    ''' <summary>
    ''' All three listeners report through this one handler, so the totals cover whichever listener
    ''' is running.
    ''' </summary>
    Private Sub Listeners_SetText(ByVal addPackets As Integer, ByVal addBytes As Long) Handles _UDPListener.SetText, _TCPListener.SetText, _DIRListener.SetText
        SetText(addPackets, addBytes)
    End Sub
End Class
