' Presents the stored service settings in an editable form and writes them back to the business
' object passed to the constructor. The constructor creates the error providers, fills the
' protocol list and calls ReadSettings, which ends with a full InputValidate pass. InputValidate
' checks the folders with Directory.Exists and tests the database through DoConnect, and each
' failed check is flagged through SetError. OK copies, saves and restarts a running service, while
' Cancel copies the entries only to ask whether anything changed.
Imports System.IO

Public Class SettingsForm
    Private _logFileErrorProvider As ErrorProvider
    Private _sourceFolderErrorProvider As ErrorProvider
    Private _notSentFileFolderErrorProvider As ErrorProvider
    Private _testConnectionErrorProvider As ErrorProvider
    Private _tempPclFolderErrorProvider As ErrorProvider
    Private _tempTifFolderErrorProvider As ErrorProvider

    ''' <summary>
    ''' Held for the form's lifetime; every read, copy, save and connection test goes through this
    ''' one instance.
    ''' </summary>
    Private ReadOnly _business As BeldaRel.BeldaRel

    Private Sub Connection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Connection.SelectedIndexChanged
        ' Index 1 is refused and reset to 0. The reset raises this event again with index 0, which
        ' falls through without action.
        If Connection.SelectedIndex = 1 Then
            MsgBox(My.Resources.NotImplement, MsgBoxStyle.Exclamation)
            Connection.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Copies the entries into the business object and, unless copyOnly is set, saves them.
    ''' </summary>
    Private Sub SaveProperties(Optional ByVal copyOnly As Boolean = False)
        ' Log and LogPath are assigned on the type rather than through the With target, so they
        ' are shared settings, not values of this instance.
        With _business
            .Server = ServerDBEntry.Text
            .Database = DatabaseEntry.Text
            .User = UserDBEntry.Text
            .Password = PasswordDBEntry.Text

            BeldaRel.BeldaRel.Log = LogValueEntry.Checked
            BeldaRel.BeldaRel.LogPath = LogFolderEntry.Text

            ' When neither source option is checked, Port, Protocol, IsDeleteFiles and
            ' RescanTimeout keep their previous values.
            If PortSource.Checked Then
                .Port = Convert.ToInt32(PortNumberEntry.Value)
                ' Only the exact text "UDP" selects Udp; any other text, including an empty
                ' selection, maps to TcpIp.
                .Protocol = If(PortTypeSelection.Text = "UDP", BeldaRel.BeldaRel.SettingValues.Udp, BeldaRel.BeldaRel.SettingValues.TcpIp)
            ElseIf FolderSource.Checked Then
                .Protocol = BeldaRel.BeldaRel.SettingValues.Dir
                .IsDeleteFiles = DeleteFileEntry.Checked
                .RescanTimeout = CType(RescanTimeoutEntry.Value, Integer)
            End If

            .NotSendFileDirectory = NotSentFileFolderEntry.Text

            .RalbeTorGroup = DefaultGroupEntry.Text
            .RalbeTorType = DefaultTypeEntry.Text

            .PclDirectory = TemporaryPCLFolderEntry.Text
            .TifDirectory = TemporaryTifFolderEntry.Text

            ' Runs after Server, Database, User and Password have been copied from the entries
            ' above.
            .ConnectionString = .CreateEntityConnectionString()

            .WatchDirectory = SourceFolderEntry.Text
            .ExcludeExtensions = ExcludeExtentionsEntry.Text
            ' Copy-only mode stops here, before anything is saved and before the connection test.
            If copyOnly Then
                Exit Sub
            End If

            _business.SaveProperties()

            ' The connection is tested again after saving, and default values are created only
            ' when the database can be reached.
            If InputValidate(SettingValidation.TestConnection) Then
                _business.CreateDefaultValues()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Called from OK, the entries are checked once with All, which includes a connection test, and
    ''' SaveProperties tests the connection a second time.
    ''' </summary>
    Private Sub OKAction_Click(sender As Object, e As EventArgs) Handles OKAction.Click
        Cursor = Cursors.WaitCursor


        If InputValidate(SettingValidation.All) Then
            SaveProperties()
        Else
            ' If the user declines to save invalid entries, resetting DialogResult to None keeps a
            ' modal dialog open so the user can correct them.
            If MsgBox(My.Resources.SaveAnyway, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                SaveProperties()
            Else
                DialogResult = DialogResult.None
                Cursor = Cursors.Default
                Exit Sub
            End If
        End If

        ' A running service is stopped and started so it picks up the saved settings. A stopped
        ' service is left stopped.
        If (BeldaRel.ServiceControlManager.GetServiceStatus(BeldaRel.BeldaRel.ServiceName) = BeldaRel.ServiceControlManager.ServiceState.Running) Then
            BeldaRel.ServiceControlManager.StopService(BeldaRel.BeldaRel.ServiceName)
            BeldaRel.ServiceControlManager.StartService(BeldaRel.BeldaRel.ServiceName)
        End If

        Cursor = Cursors.Default
        Close()
    End Sub

    Private Sub FolderSelectActionClick(sender As Object, e As EventArgs) Handles LogFolderSelectAction.Click, SourceFolderSelectAction.Click,
        NotSentFolderSelectAction.Click, TemporaryPCLFolderSelectAction.Click, TemporaryTifFolderSelectAction.Click
        ' All five buttons share one dialog, so its SelectedPath from the last pick is where the
        ' next browse starts. Cancel leaves the entry unchanged.
        If FolderBrowserDialog.ShowDialog = DialogResult.OK Then
            If sender Is LogFolderSelectAction Then
                LogFolderEntry.Text = FolderBrowserDialog.SelectedPath
            ElseIf sender Is SourceFolderSelectAction Then
                SourceFolderEntry.Text = FolderBrowserDialog.SelectedPath
            ElseIf sender Is NotSentFolderSelectAction Then
                NotSentFileFolderEntry.Text = FolderBrowserDialog.SelectedPath
            ElseIf sender Is TemporaryPCLFolderSelectAction Then
                TemporaryPCLFolderEntry.Text = FolderBrowserDialog.SelectedPath
            ElseIf sender Is TemporaryTifFolderSelectAction Then
                TemporaryTifFolderEntry.Text = FolderBrowserDialog.SelectedPath
            End If
        End If
    End Sub

    Private Sub FolderEntryValidated(sender As Object, e As EventArgs) Handles LogFolderEntry.Validated, SourceFolderEntry.Validated,
        NotSentFileFolderEntry.Validated, TemporaryPCLFolderEntry.Validated, TemporaryTifFolderEntry.Validated

        ' Only the group belonging to the field that lost focus is validated, so leaving a folder
        ' field never triggers a database connection test.
        If sender Is LogFolderEntry Then
            InputValidate(SettingValidation.Log)
        ElseIf sender Is SourceFolderEntry Then
            InputValidate(SettingValidation.Source)
        ElseIf sender Is NotSentFileFolderEntry Then
            InputValidate(SettingValidation.NotSent)
        ElseIf sender Is TemporaryPCLFolderEntry Then
            InputValidate(SettingValidation.Pcl)
        ElseIf sender Is TemporaryTifFolderEntry Then
            InputValidate(SettingValidation.Tif)
        End If
    End Sub

    Private Sub ReadSettings()
        With _business
            LogValueEntry.Checked = BeldaRel.BeldaRel.Log
            LogFolderEntry.Text = BeldaRel.BeldaRel.LogPath

            ' Setting Checked here raises the CheckedChanged handlers, which enable or disable the
            ' source controls before the final InputValidate reads their Enabled state. Indices 0
            ' and 1 match the order of the items added in the constructor.
            If .Protocol = BeldaRel.BeldaRel.SettingValues.TcpIp Then
                PortSource.Checked = True
                PortTypeSelection.SelectedIndex = 0
            ElseIf .Protocol = BeldaRel.BeldaRel.SettingValues.Udp Then
                PortSource.Checked = True
                PortTypeSelection.SelectedIndex = 1
            ElseIf .Protocol = BeldaRel.BeldaRel.SettingValues.Dir Then
                FolderSource.Checked = True
            Else
                FolderSource.Checked = True
            End If

            SourceFolderEntry.Text = .WatchDirectory
            DeleteFileEntry.Checked = .IsDeleteFiles
            ' NumericUpDown throws when Value is outside its Minimum and Maximum, so the stored
            ' timeout and port must lie within the ranges set on those controls.
            RescanTimeoutEntry.Value = .RescanTimeout

            PortNumberEntry.Value = .Port

            NotSentFileFolderEntry.Text = .NotSendFileDirectory

            ServerDBEntry.Text = .Server
            DatabaseEntry.Text = .Database
            UserDBEntry.Text = .User
            PasswordDBEntry.Text = .Password

            DefaultGroupEntry.Text = .RalbeTorGroup
            DefaultTypeEntry.Text = .RalbeTorType

            TemporaryPCLFolderEntry.Text = .PclDirectory
            TemporaryTifFolderEntry.Text = .TifDirectory
            ExcludeExtentionsEntry.Text = .ExcludeExtensions

            InputValidate(SettingValidation.All)
        End With
    End Sub

    ''' <summary>
    ''' Selects which check InputValidate runs. All runs every folder check and the connection test,
    ''' and each other value runs only its own check.
    ''' </summary>
    Friend Enum SettingValidation
        All
        Log
        Source
        NotSent
        TestConnection
        Pcl
        Tif
    End Enum

    ''' <summary>
    ''' Result starts True and becomes False through SetError on any failed check. A passing check
    ''' clears its icon with an empty message, and a skipped check leaves its icon as it was. For
    ''' example, Pcl with a missing PCL folder runs only the PCL block and returns False with no
    ''' connection test.
    ''' </summary>
    Friend Function InputValidate(validSource As SettingValidation) As Boolean
        Dim result As Boolean = True

        ' The log folder is checked only while logging is enabled, and the source folder only
        ' while the folder source is selected.
        If LogValueEntry.Checked AndAlso ((validSource = SettingValidation.Log) Or (validSource = SettingValidation.All)) Then
            If Not Directory.Exists(LogFolderEntry.Text) Then
                result = SetError(_logFileErrorProvider, LogFolderEntry)
            Else
                _logFileErrorProvider.SetError(LogFolderEntry, String.Empty)
            End If
        End If

        If SourceFolderEntry.Enabled AndAlso FolderSource.Checked AndAlso ((validSource = SettingValidation.Source) Or (validSource = SettingValidation.All)) Then
            If Not Directory.Exists(SourceFolderEntry.Text) Then
                result = SetError(_sourceFolderErrorProvider, SourceFolderEntry)
            Else
                _sourceFolderErrorProvider.SetError(SourceFolderEntry, String.Empty)
            End If
        End If

        If NotSentFileFolderEntry.Enabled AndAlso ((validSource = SettingValidation.NotSent) Or (validSource = SettingValidation.All)) Then
            If Not Directory.Exists(NotSentFileFolderEntry.Text) Then
                result = SetError(_notSentFileFolderErrorProvider, NotSentFileFolderEntry)
            Else
                _notSentFileFolderErrorProvider.SetError(NotSentFileFolderEntry, String.Empty)
            End If
        End If

        If TemporaryPCLFolderEntry.Enabled AndAlso ((validSource = SettingValidation.Pcl) Or (validSource = SettingValidation.All)) Then
            If Not Directory.Exists(TemporaryPCLFolderEntry.Text) Then
                result = SetError(_tempPclFolderErrorProvider, TemporaryPCLFolderEntry)
            Else
                _tempPclFolderErrorProvider.SetError(TemporaryPCLFolderEntry, String.Empty)
            End If
        End If


        If TemporaryTifFolderEntry.Enabled AndAlso ((validSource = SettingValidation.Tif) Or (validSource = SettingValidation.All)) Then
            If Not Directory.Exists(TemporaryTifFolderEntry.Text) Then
                result = SetError(_tempTifFolderErrorProvider, TemporaryTifFolderEntry)
            Else
                _tempTifFolderErrorProvider.SetError(TemporaryTifFolderEntry, String.Empty)
            End If
        End If

        If (validSource = SettingValidation.All) Or (validSource = SettingValidation.TestConnection) Then
            ' DoConnect is called silently and returns Nothing on success, so both Nothing and an
            ' empty string count as reachable.
            Dim errorDesc As String = DoConnect(False)
            If errorDesc Is Nothing OrElse errorDesc.Length = 0 Then
                _testConnectionErrorProvider.SetError(TestDBConnection, String.Empty)
            Else
                ' The msg argument replaces the tooltip DoConnect just set (error text plus
                ' description) with the bare description.
                result = SetError(_testConnectionErrorProvider, TestDBConnection, msg:=errorDesc)
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Has two modes. With isCreate it builds the provider and, through ByRef, stores it in the
    ''' caller's field, returning True. Otherwise it shows a message for the entry and returns
    ''' False, so callers can assign the result directly. The constructor must run create mode for
    ''' each field before any validation, or the providers are Nothing.
    ''' </summary>
    Private Function SetError(ByRef errProvider As ErrorProvider, entry As Control, Optional isCreate As Boolean = False, Optional msg As String = Nothing) As Boolean
        If isCreate Then
            errProvider = New ErrorProvider
            errProvider.SetIconAlignment(entry, ErrorIconAlignment.MiddleRight)
            ' A negative padding moves the icon inward onto the control's right edge. BlinkRate is
            ' in milliseconds.
            errProvider.SetIconPadding(entry, -5)
            errProvider.BlinkRate = 1000
            errProvider.BlinkStyle = ErrorBlinkStyle.AlwaysBlink

            Return True
        Else
            If TypeOf entry Is TextBox Then
                ' A blank or whitespace-only path is reported as required, while any other text is
                ' reported as a folder that does not exist.
                If entry.Text.Trim = String.Empty Then
                    errProvider.SetError(entry, My.Resources.FolderRequired)
                Else
                    errProvider.SetError(entry, My.Resources.FolderNotExist)
                End If
            ElseIf entry Is TestDBConnection Then
                If msg Is Nothing Then
                    errProvider.SetError(entry, My.Resources.ErrorConnection)
                Else
                    errProvider.SetError(entry, msg)
                End If
            End If
        End If

        ' A control that is neither a TextBox nor the test button gets no message, but the result
        ' is still False.
        Return False
    End Function

    Public Sub New(ByRef business As BeldaRel.BeldaRel)
        InitializeComponent()
        _business = business
        FolderBrowserDialog.ShowNewFolderButton = True
        FolderBrowserDialog.RootFolder = System.Environment.SpecialFolder.MyComputer

        SetError(_logFileErrorProvider, LogFolderEntry, True)
        SetError(_sourceFolderErrorProvider, SourceFolderEntry, True)
        SetError(_notSentFileFolderErrorProvider, NotSentFileFolderEntry, True)
        SetError(_testConnectionErrorProvider, TestDBConnection, True)
        SetError(_tempPclFolderErrorProvider, TemporaryPCLFolderEntry, True)
        SetError(_tempTifFolderErrorProvider, TemporaryTifFolderEntry, True)

        ' The item order fixes the indices ReadSettings uses (0 for TCP/IP, 1 for UDP), and
        ' SaveProperties compares against the text "UDP".
        PortTypeSelection.Items.Add("TCPIP")
        PortTypeSelection.Items.Add("UDP")

        ' Runs last because it needs both the error providers and the protocol items.
        ReadSettings()
    End Sub

    Private Sub CancelAction_Click(sender As Object, e As EventArgs) Handles CancelAction.Click
        ' IsChanged is asked of the business object, so the form's entries are copied into it first.
        ' Changes that are not saved are replaced by the saved settings again.
        SaveProperties(True)
        If _business.IsChanged() Then
            If MsgBox(My.Resources.DataChanged, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' A Yes here saves without the folder checks, without CreateDefaultValues and
                ' without the service restart that OK performs.
                _business.SaveProperties()
            Else
                _business.GetValues()
            End If
        End If

        Close()
    End Sub

    Private Sub TestDBConnection_Click(sender As Object, e As EventArgs) Handles TestDBConnection.Click
        DoConnect()
    End Sub

    ''' <summary>
    ''' errorDesc starts empty and is passed to CheckConnection, and whatever it holds afterwards
    ''' becomes the failure text. The return is Nothing on success or that text on failure. With
    ''' showMsg False, as InputValidate calls it, only the tooltip is updated.
    ''' </summary>
    Private Function DoConnect(Optional showMsg As Boolean = True) As String
        Dim errorDesc As String = String.Empty
        If _business.CheckConnection(ServerDBEntry.Text, DatabaseEntry.Text, UserDBEntry.Text, PasswordDBEntry.Text, errorDesc) Then
            _testConnectionErrorProvider.SetError(TestDBConnection, String.Empty)
            If showMsg Then
                MsgBox(My.Resources.ConnectionSucessfully)
            End If

            Return Nothing
        Else
            _testConnectionErrorProvider.SetError(TestDBConnection, My.Resources.ErrorConnection & vbNewLine & errorDesc)
            If showMsg Then
                MsgBox(My.Resources.ErrorConnection & vbNewLine & errorDesc, MsgBoxStyle.Exclamation)
            End If

            Return errorDesc
        End If
    End Function

    Private Sub FolderSource_CheckedChanged(sender As Object, e As EventArgs) Handles FolderSource.CheckedChanged
        SourceChanged()
    End Sub

    ''' <summary>
    ''' Both CheckedChanged handlers call this, so one switch between the sources can run it twice.
    ''' It only derives Enabled flags from the current Checked states, which InputValidate later
    ''' reads to decide which folder checks apply.
    ''' </summary>
    Private Sub SourceChanged()
        If FolderSource.Checked Then
            SourceFolderEntry.Enabled = True
            SourceFolderSelectAction.Enabled = True

            DeleteFileEntry.Enabled = True
            RescanTimeoutLabel.Enabled = True
            RescanTimeoutEntry.Enabled = True
            ExcludeExtentionsLabel.Enabled = True
            ExcludeExtentionsEntry.Enabled = True
        Else
            SourceFolderEntry.Enabled = False
            SourceFolderSelectAction.Enabled = False

            DeleteFileEntry.Enabled = False
            RescanTimeoutLabel.Enabled = False
            RescanTimeoutEntry.Enabled = False
            ExcludeExtentionsLabel.Enabled = False
            ExcludeExtentionsEntry.Enabled = False
        End If

        ' Port settings are enabled only for the port source, so with the folder source the stored
        ' port stays unchanged in SaveProperties.
        If PortSource.Checked Then
            PortTypeSelection.Enabled = True
            PortNumberEntry.Enabled = True
        Else
            PortTypeSelection.Enabled = False
            PortNumberEntry.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Shares SourceChanged with the folder option so the controls follow whichever option changed.
    ''' </summary>
    Private Sub PortSource_CheckedChanged(sender As Object, e As EventArgs) Handles PortSource.CheckedChanged
        SourceChanged()
    End Sub

End Class
