' Imports PCL or PDF payloads into a database as pending multi-page TIFF documents, and manages
' the settings behind the import. A PCL payload is written to PclDirectory. Blank-page slots are
' read from its text, the file is converted to TIFF files, and one Document row plus its
' DocumentPage rows are stored in a transaction. A PDF payload is converted in memory and stored
' the same way, and payloads that keep failing are copied to NotSendFileDirectory. Both send paths
' lock the instance, and every directory, name and connection value they use comes from the
' GetValues call in the constructor.
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Transactions
Imports JalveTia
Imports System.Data.SqlClient
Imports System.Configuration
Imports System.Data.Entity.Core.EntityClient
Imports DocImaging

''' <summary>
''' Instance properties hold one loaded copy of the settings. Only Log, LogPath and the log lock are
''' shared, so a full GetValues on any instance changes logging for all of them.
''' </summary>
Public Class BeldaRel

    ''' <summary>
    ''' GetValues with no name fills every property from the configuration file. It then splits the
    ''' connection string into Server, Database, User and Password, so a new instance is ready to
    ''' send without further setup.
    ''' </summary>
    Public Sub New(Optional ByVal silentMode As Boolean = False)
        Silent = silentMode
        GetValues()
    End Sub

    ''' <summary>
    ''' Sets the shared Log flag and LogPath for static logging calls; only the value Yes enables
    ''' logging.
    ''' </summary>
    Private Shared Sub ReadSharedSettings()
        Dim sLogValue As String = String.Empty

        sLogValue = If(ConfigurationManager.AppSettings(LogName) = SettingValues.Yes, SettingValues.Yes, SettingValues.No)

        Log = sLogValue = SettingValues.Yes

        sLogValue = ConfigurationManager.AppSettings(LogPathName)
        ' Errors are logged even with logging off, so a blank path always defaults to the entry
        ' assembly's directory.
        If sLogValue Is Nothing OrElse sLogValue.Trim() = String.Empty Then
            sLogValue = Path.GetDirectoryName(Assembly.GetEntryAssembly.Location)
        End If
        LogPath = sLogValue
    End Sub
    Public Const ServiceName As String = "CDPeSignImporter"
    ''' <summary>
    ''' Each of these names is the key of one appSettings entry, except ConnectionStringName, which
    ''' names an entry in the connectionStrings section. GetValues, IsChanged and SaveProperties all
    ''' look values up by these same keys.
    ''' </summary>
    Private Const ProtocolName As String = "Protocol"
    Private Const WatchDirectoryName As String = "WatchDirectory"
    Private Const DeleteFilesName As String = "DeleteFiles"
    Private Const LogPathName As String = "LogFilePath"
    Private Const NotSendFileDirectoryName As String = "NotSendFileDirectory"
    Private Const PortName As String = "Port"
    Private Const LogName As String = "Log"
    Private Const ConnectionStringName As String = "ConnectionString"
    Private Const DefaultGroupName As String = "DefaultGroupName"
    Private Const DefaultTypeName As String = "DefaultTypeName"
    Private Const PclDirectoryName As String = "PCLDirectory"
    Private Const TifDirectoryName As String = "TIFDirectory"
    Private Const RescanTimeoutName As String = "RescanTimeout"
    Private Const ExcludeExtensionsName As String = "ExcludeExtensions"
    Private Const Backslash As String = "\"
    ''' <summary>
    ''' The prefix of the blank-page names that CreateSimplexPages builds and SaveDocument matches.
    ''' </summary>
    Private Const SimplePageFlag As String = "&"
    Private Const PclExtension As String = ".pcl"
    Private Const TifExtension As String = ".tif"

    ''' <summary>
    ''' Sentinel for RalbeTorGroupId and RalbeTorTypeId until CreateDefaultValues has found or
    ''' created the rows. TransmitPDF and SaveDocument test for it to decide whether to run that
    ''' lookup.
    ''' </summary>
    Private Const Unknown As Integer = -1
    Private Const ProviderName As String = "System.Data.SqlClient"
    ''' <summary>
    ''' Being shared, this lock serializes log appends from every instance and thread in the
    ''' process, since all of them write to the same daily file.
    ''' </summary>
    Private Shared _logLock As New Object
    ''' <summary>
    ''' Allowed setting strings: Protocol accepts only TcpIp, Udp or Dir, and flags are stored as
    ''' Yes or No. DefGroup and DefType are the names used when the group or type setting is blank.
    ''' </summary>
    Public Class SettingValues
        Public Const TcpIp As String = "TCPIP"
        Public Const Udp As String = "UDP"
        Public Const Dir As String = "DIR"
        Public Const Yes As String = "Yes"
        Public Const No As String = "No"
        Public Const DefGroup As String = "VALNEVIKRalbetor"
        Public Const DefType As String = "VALNEVIKRalbetor"
    End Class

    ''' <summary>
    ''' Stored as a Short in DocumentPage.PageType; both the PCL and the PDF paths store their pages
    ''' as tif.
    ''' </summary>
    Private Enum PageType
        tif = 0
        pdf = 2
    End Enum

#Region "Properties"
    Public Property Silent As Boolean = False
    Public Property Protocol As String = String.Empty
    Public Property Port As Integer = 0
    Public Property WatchDirectory As String = String.Empty
    Public Property IsDeleteFiles As Boolean = False
    Public Property RescanTimeout As Integer = 0
    ''' <summary>
    ''' Shared, so a full GetValues on any instance, or ReadSharedSettings, overwrites the logging
    ''' flag and path seen by every instance and by WriteMessageToCurrentLog.
    ''' </summary>
    Public Shared Property Log As Boolean = True
    Public Shared Property LogPath As String = String.Empty
    Public Property NotSendFileDirectory As String = String.Empty
    Public Property Database As String = String.Empty
    Public Property Server As String = String.Empty
    Public Property User As String = String.Empty
    Public Property Password As String = String.Empty
    Public Property ConnectionString As String = String.Empty
    Public Property RalbeTorGroup As String = String.Empty
    Public Property RalbeTorType As String = String.Empty
    Public Property PclDirectory As String = String.Empty
    Public Property TifDirectory As String = String.Empty
    ''' <summary>
    ''' Cached IDs of the default group and type rows. They stay Unknown until CreateDefaultValues
    ''' commits, and each new instance starts with them unresolved.
    ''' </summary>
    Private Property RalbeTorGroupId As Integer = Unknown
    Private Property RalbeTorTypeId As Integer = Unknown
    Public Property ExcludeExtensions As String = String.Empty
    ''' <summary>
    ''' Built by GetValues from ExcludeExtensions by splitting on commas, trimming and removing
    ''' dots, so " .tmp, .bak" becomes tmp and bak. An empty or missing setting gives a list holding
    ''' one empty string.
    ''' </summary>
    Public Property ExcludeExtensionsList As List(Of String)


#End Region
    ''' <summary>
    ''' Returns True at the first property that differs from what GetValues would load now, so each
    ''' comparison applies the same defaults as loading. For example, a Protocol of UDP compared
    ''' against a file value that GetValues normalizes to TCPIP counts as a change. Returns False
    ''' only when every check matches.
    ''' </summary>
    Public Function IsChanged() As Boolean
        If Protocol <> GetValues(ProtocolName) Then
            Return True
        End If

        ' GetValues returns "0" for a missing or non-numeric port, so in that case the conversion
        ' compares against zero.
        If Port <> CType(GetValues(PortName), Integer) Then
            Return True
        End If

        If WatchDirectory <> GetValues(WatchDirectoryName) Then
            Return True
        End If

        If IsDeleteFiles <> (GetValues(DeleteFilesName) = SettingValues.Yes) Then
            Return True
        End If

        If RescanTimeout <> CType(GetValues(RescanTimeoutName), Integer) Then
            Return True
        End If

        If Log <> (GetValues(LogName) = SettingValues.Yes) Then
            Return True
        End If

        If LogPath <> GetValues(LogPathName) Then
            Return True
        End If

        If NotSendFileDirectory <> GetValues(NotSendFileDirectoryName) Then
            Return True
        End If

        ' The stored connection string is compared as text with one rebuilt from the current
        ' Server, Database, User and Password. When no entry exists, GetValues returns that same
        ' rebuilt string, so a missing entry alone never counts as a change.
        If GetValues(ConnectionStringName) <> CreateEntityConnectionString() Then
            Return True
        End If

        If RalbeTorGroup <> GetValues(DefaultGroupName) Then
            Return True
        End If

        If RalbeTorType <> GetValues(DefaultTypeName) Then
            Return True
        End If

        If PclDirectory <> GetValues(PclDirectoryName) Then
            Return True
        End If

        If TifDirectory <> GetValues(TifDirectoryName) Then
            Return True
        End If

        If ExcludeExtensions <> GetValues(ExcludeExtensionsName) Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Writes every setting back to the executable's configuration file, but only when IsChanged
    ''' reports a difference. Each key is added when absent and overwritten otherwise, and flags are
    ''' written as Yes or No to match what GetValues parses. The connection string is rebuilt from
    ''' Server, Database, User and Password rather than taken from the ConnectionString property.
    ''' Any failure is logged, shown in a message box unless Silent is set, and not rethrown.
    ''' </summary>
    Public Sub SaveProperties()
        Dim connectionStringsChanged As Boolean = False
        If IsChanged() Then
            Try
                ' The first open only supplies the path of the executable's own config file.
                ' Mapping that path and opening it again yields the Configuration object that the
                ' saves below write to.
                Dim oConfig As System.Configuration.Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
                Dim configFileMap = New System.Configuration.ExeConfigurationFileMap
                configFileMap.ExeConfigFilename = oConfig.FilePath
                Dim config = ConfigurationManager.OpenMappedExeConfiguration(configFileMap, System.Configuration.ConfigurationUserLevel.None)

                If config.AppSettings.Settings(ProtocolName) Is Nothing Then
                    config.AppSettings.Settings.Add(ProtocolName, Protocol)
                Else
                    config.AppSettings.Settings(ProtocolName).Value = Protocol
                End If

                If config.AppSettings.Settings(PortName) Is Nothing Then
                    config.AppSettings.Settings.Add(PortName, CStr(Port))
                Else
                    config.AppSettings.Settings(PortName).Value = CStr(Port)
                End If

                If config.AppSettings.Settings(WatchDirectoryName) Is Nothing Then
                    config.AppSettings.Settings.Add(WatchDirectoryName, WatchDirectory)
                Else
                    config.AppSettings.Settings(WatchDirectoryName).Value = WatchDirectory
                End If

                If config.AppSettings.Settings(DeleteFilesName) Is Nothing Then
                    config.AppSettings.Settings.Add(DeleteFilesName, If(IsDeleteFiles, SettingValues.Yes, SettingValues.No))
                Else
                    config.AppSettings.Settings(DeleteFilesName).Value = If(IsDeleteFiles, SettingValues.Yes, SettingValues.No)
                End If

                If config.AppSettings.Settings(RescanTimeoutName) Is Nothing Then
                    config.AppSettings.Settings.Add(RescanTimeoutName, CStr(RescanTimeout))
                Else
                    config.AppSettings.Settings(RescanTimeoutName).Value = CStr(RescanTimeout)
                End If

                If config.AppSettings.Settings(LogName) Is Nothing Then
                    config.AppSettings.Settings.Add(LogName, If(Log, SettingValues.Yes, SettingValues.No))
                Else
                    config.AppSettings.Settings(LogName).Value = If(Log, SettingValues.Yes, SettingValues.No)
                End If

                If config.AppSettings.Settings(LogPathName) Is Nothing Then
                    config.AppSettings.Settings.Add(LogPathName, LogPath)
                Else
                    config.AppSettings.Settings(LogPathName).Value = LogPath
                End If

                If config.AppSettings.Settings(NotSendFileDirectoryName) Is Nothing Then
                    config.AppSettings.Settings.Add(NotSendFileDirectoryName, NotSendFileDirectory)
                Else
                    config.AppSettings.Settings(NotSendFileDirectoryName).Value = NotSendFileDirectory
                End If

                If config.AppSettings.Settings(DefaultGroupName) Is Nothing Then
                    config.AppSettings.Settings.Add(DefaultGroupName, RalbeTorGroup)
                Else
                    config.AppSettings.Settings(DefaultGroupName).Value = RalbeTorGroup
                End If

                If config.AppSettings.Settings(DefaultTypeName) Is Nothing Then
                    config.AppSettings.Settings.Add(DefaultTypeName, RalbeTorType)
                Else
                    config.AppSettings.Settings(DefaultTypeName).Value = RalbeTorType
                End If

                If config.AppSettings.Settings(PclDirectoryName) Is Nothing Then
                    config.AppSettings.Settings.Add(PclDirectoryName, PclDirectory)
                Else
                    config.AppSettings.Settings(PclDirectoryName).Value = PclDirectory
                End If

                If config.AppSettings.Settings(TifDirectoryName) Is Nothing Then
                    config.AppSettings.Settings.Add(TifDirectoryName, TifDirectory)
                Else
                    config.AppSettings.Settings(TifDirectoryName).Value = TifDirectory
                End If

                If config.AppSettings.Settings(ExcludeExtensionsName) Is Nothing Then
                    config.AppSettings.Settings.Add(ExcludeExtensionsName, ExcludeExtensions)
                Else
                    config.AppSettings.Settings(ExcludeExtensionsName).Value = ExcludeExtensions
                End If


                ' A new connection string entry gets its section encrypted with the DPAPI
                ' protected-configuration provider, and ForceSave makes the protected section be
                ' written. The file is then saved in Full mode at once, and
                ' connectionStringsChanged skips the Modified save and the refresh below.
                If config.ConnectionStrings.ConnectionStrings(ConnectionStringName) Is Nothing Then
                    config.ConnectionStrings.ConnectionStrings.Add(New ConnectionStringSettings(ConnectionStringName, CreateEntityConnectionString))
                    With config.ConnectionStrings
                        .SectionInformation.ProtectSection("DataProtectionConfigurationProvider")
                        .SectionInformation.ForceSave = True
                    End With
                    config.Save(System.Configuration.ConfigurationSaveMode.Full)
                    connectionStringsChanged = True
                Else
                    config.ConnectionStrings.ConnectionStrings(ConnectionStringName).ConnectionString = CreateEntityConnectionString()
                End If

                ' The Modified save writes the entries set above. The connection string is set even
                ' when unchanged, because a section that is read but not set may be left out.
                ' RefreshSection makes the next ConfigurationManager read return the saved values
                ' instead of cached ones.
                If Not connectionStringsChanged Then
                    'Save the configuration file.
                    config.Save(System.Configuration.ConfigurationSaveMode.Modified)
                    ' Force a reload of a changed section.
                    ConfigurationManager.RefreshSection("appSettings")
                    ConfigurationManager.RefreshSection("connectionStrings")
                End If
            Catch ex As Exception
                ' Silent only suppresses the message box; the error is logged either way.
                If Not Silent Then
                    MsgBox(My.Resources.CheckCredentialsMessage & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
                End If
                WriteToLog(ex, "SaveProperties")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Works in two modes. With no name, it loads every setting into its property, applying the
    ''' defaults below, then calls SetConnectionParameters and returns Nothing. With a key name, it
    ''' returns that one setting, normalized the same way, without assigning the matching property;
    ''' IsChanged relies on this mode. A name that matches no key returns an empty string. For
    ''' example, GetValues(ProtocolName) with FTP in the file returns TCPIP.
    ''' </summary>
    Public Function GetValues(Optional ByVal name As String = "") As String
        Dim sValue As String = String.Empty
        If name = ProtocolName OrElse name = String.Empty Then
            sValue = If(ConfigurationManager.AppSettings(ProtocolName), SettingValues.TcpIp)
            ' Any value other than the three accepted protocol strings falls back to TCPIP.
            If sValue <> SettingValues.TcpIp And sValue <> SettingValues.Udp And sValue <> SettingValues.Dir Then
                sValue = SettingValues.TcpIp
            End If
            If name = String.Empty Then
                Protocol = sValue
            End If
        End If

        If name = PortName OrElse name = String.Empty Then
            ' A missing or non-numeric port becomes "0", so the later conversion to Integer gets a
            ' number; "abc" gives Port 0.
            sValue = If(IsNumeric(ConfigurationManager.AppSettings(PortName)), ConfigurationManager.AppSettings(PortName), "0")
            If name = String.Empty Then
                Port = CType(sValue, Integer)
            End If
        End If

        If name = WatchDirectoryName OrElse name = String.Empty Then
            sValue = ConfigurationManager.AppSettings(WatchDirectoryName)
            If name = String.Empty Then
                WatchDirectory = sValue
            End If
        End If

        If name = DeleteFilesName OrElse name = String.Empty Then
            ' As with Log, only the exact string Yes turns file deletion on.
            sValue = If(ConfigurationManager.AppSettings(DeleteFilesName) = SettingValues.Yes, SettingValues.Yes, SettingValues.No)
            If name = String.Empty Then
                IsDeleteFiles = (sValue = SettingValues.Yes)
            End If
        End If

        If name = RescanTimeoutName OrElse name = String.Empty Then
            sValue = If(IsNumeric(ConfigurationManager.AppSettings(RescanTimeoutName)), ConfigurationManager.AppSettings(RescanTimeoutName), "0")
            If name = String.Empty Then
                RescanTimeout = CType(sValue, Integer)
            End If
        End If

        If name = LogName OrElse name = String.Empty Then
            sValue = If(ConfigurationManager.AppSettings(LogName) = SettingValues.Yes, SettingValues.Yes, SettingValues.No)
            If name = String.Empty Then
                Log = (sValue = SettingValues.Yes)
            End If
        End If

        If name = LogPathName OrElse name = String.Empty Then
            sValue = ConfigurationManager.AppSettings(LogPathName)
            ' Errors are logged even with logging off, so a blank path always defaults to the
            ' entry assembly's directory.
            If sValue Is Nothing OrElse sValue.Trim() = String.Empty Then
                sValue = Path.GetDirectoryName(Assembly.GetEntryAssembly.Location)
            End If
            If name = String.Empty Then
                LogPath = sValue
            End If
        End If

        If name = NotSendFileDirectoryName OrElse name = String.Empty Then
            sValue = ConfigurationManager.AppSettings(NotSendFileDirectoryName)
            ' Like LogPath, a blank not-sent directory falls back to the entry assembly's folder,
            ' so WriteNotSentFile and the PCL move always have a target directory.
            If sValue Is Nothing OrElse sValue.Trim() = String.Empty Then
                sValue = Path.GetDirectoryName(Assembly.GetEntryAssembly.Location)
            End If
            If name = String.Empty Then
                NotSendFileDirectory = sValue
            End If
        End If

        If name = DefaultGroupName OrElse name = String.Empty Then
            sValue = ConfigurationManager.AppSettings(DefaultGroupName)
            ' Blank group and type names fall back to the SettingValues defaults, so after a full
            ' load the empty-name check in CreateDefaultValues does not stop it.
            If sValue Is Nothing OrElse sValue.Trim() = String.Empty Then
                sValue = SettingValues.DefGroup
            End If
            If name = String.Empty Then
                RalbeTorGroup = sValue
            End If
        End If

        If name = DefaultTypeName OrElse name = String.Empty Then
            sValue = ConfigurationManager.AppSettings(DefaultTypeName)
            If sValue Is Nothing OrElse sValue.Trim() = String.Empty Then
                sValue = SettingValues.DefType
            End If
            If name = String.Empty Then
                RalbeTorType = sValue
            End If
        End If

        If name = PclDirectoryName OrElse name = String.Empty Then
            sValue = ConfigurationManager.AppSettings(PclDirectoryName)
            If name = String.Empty Then
                PclDirectory = sValue
            End If
        End If

        If name = TifDirectoryName OrElse name = String.Empty Then
            sValue = ConfigurationManager.AppSettings(TifDirectoryName)
            If name = String.Empty Then
                TifDirectory = sValue
            End If
        End If

        If name = ExcludeExtensionsName OrElse name = String.Empty Then
            sValue = ConfigurationManager.AppSettings(ExcludeExtensionsName)
            If name = String.Empty Then
                ExcludeExtensions = sValue
            End If
            ExcludeExtensionsList = If(ExcludeExtensions, String.Empty).Split(","c).Select(Function(f) f.Trim().Replace(".", "")).ToList()
        End If

        If name = ConnectionStringName OrElse name = String.Empty Then
            sValue = If(ConfigurationManager.ConnectionStrings(ConnectionStringName) IsNot Nothing, ConfigurationManager.ConnectionStrings(ConnectionStringName).ConnectionString, String.Empty)
            ' When only this key is asked for and no entry exists, the rebuilt string is returned.
            ' A full load in the same case leaves ConnectionString empty.
            If name = ConnectionStringName AndAlso sValue = String.Empty Then
                sValue = CreateEntityConnectionString()
            End If
            If name = String.Empty Then
                ConnectionString = sValue
            End If
        End If

        ' Clearing sValue makes a full load return Nothing. Connection parameters are set last
        ' because they are parsed from the ConnectionString assigned just above.
        If name = String.Empty Then
            sValue = Nothing

            SetConnectionParameters()
        End If
        Return sValue
    End Function
    ''' <summary>
    ''' Splits the stored entity connection string. EntityConnectionStringBuilder extracts the inner
    ''' provider string, and SqlConnectionStringBuilder reads its parts into Server, Database, User
    ''' and Password, which CreateEntityConnectionString and IsChanged later rebuild from. If
    ''' parsing throws, those four properties keep their previous values.
    ''' </summary>
    Private Sub SetConnectionParameters()
        Try
            Dim EfBuilder As New EntityConnectionStringBuilder()
            EfBuilder.Provider = ProviderName

            EfBuilder.ConnectionString = ConnectionString
            Dim SqlBuilder As New SqlConnectionStringBuilder(EfBuilder.ProviderConnectionString)
            Server = SqlBuilder.DataSource
            Database = SqlBuilder.InitialCatalog
            User = SqlBuilder.UserID
            Password = SqlBuilder.Password
        Catch ex As Exception
            'just do nothing
        End Try
    End Sub
    ''' <summary>
    ''' Builds an Entity Framework connection string for the SQL Server provider. Each argument left
    ''' Nothing falls back to the matching property, so CheckConnection can try other credentials
    ''' without touching the loaded ones; an empty string is used as given. The metadata points at
    ''' the RalbeTorModel resources in any loaded assembly. Returns an empty string if building
    ''' fails.
    ''' </summary>
    Public Function CreateEntityConnectionString(Optional ByVal defServer As String = Nothing, Optional ByVal defDatabase As String = Nothing, Optional ByVal defUser As String = Nothing, Optional ByVal defPassword As String = Nothing) As String
        Try
            Dim SqlBuilder As New SqlConnectionStringBuilder With {
                .DataSource = If(defServer Is Nothing, Server, defServer),
                .InitialCatalog = If(defDatabase Is Nothing, Database, defDatabase),
                .UserID = If(defUser Is Nothing, User, defUser),
                .Password = If(defPassword Is Nothing, Password, defPassword)
            }

            Dim EfBuilder As New EntityConnectionStringBuilder With {
                .Provider = ProviderName,
                .ProviderConnectionString = SqlBuilder.ToString(),
                .Metadata = "res://*/RalbeTorModel.csdl|res://*/RalbeTorModel.ssdl|res://*/RalbeTorModel.msl"
            }

            Return EfBuilder.ToString
        Catch ex As Exception
            'just do nothing
            Return String.Empty
        End Try
    End Function

#Region "Inner functions for working with DB"
    ''' <summary>
    ''' Write message with error to log file
    ''' </summary>
    ''' <param name="passedException">Parameter of type Exception</param>
    ''' <param name="source">Parameter of type string. Calling function</param>
    ''' <param name="additionalMessage">Parameter of type string. Additional parameters for finding error</param>
    Public Sub WriteToLog(ByVal passedException As Exception, ByVal source As String, Optional ByVal additionalMessage As String = "")
        ' Builds one multi-line entry from resource format strings: the source, stack trace and
        ' message, then the optional extra text, then the messages of nested inner exceptions. It
        ' is always written as an error, so it reaches the log even when Log is off.
        Dim errMessage As String = String.Empty
        errMessage = String.Format(My.Resources.ErrorSource, source)
        errMessage = errMessage & vbNewLine & String.Format(My.Resources.ErrorTrace, passedException.StackTrace)
        errMessage = errMessage & vbNewLine & String.Format(My.Resources.ErrorMessage, passedException.Message)
        If additionalMessage <> String.Empty Then
            errMessage = errMessage & vbNewLine & My.Resources.ErrorAdditional & vbNewLine & additionalMessage
        End If
        Dim exError As Exception = passedException.InnerException
        ' The inner chain stops at the first inner exception with a blank message, even if deeper
        ' ones have text.
        While Not exError Is Nothing AndAlso Not exError.Message.Trim = String.Empty
            errMessage = errMessage & vbNewLine & String.Format(My.Resources.ErrorInnerExMsg, exError.Message)
            exError = exError.InnerException
        End While
        WriteMessageToCurrentLog(errMessage, True)
    End Sub
    ''' <summary>
    ''' Shared, so it can be called without an instance, and an empty LogPath triggers
    ''' ReadSharedSettings first. Ordinary messages are written only when Log is on; errors are
    ''' always written. Each day gets its own file named with the date as MM_dd_yy, and each line
    ''' starts with a time such as 14:05:09.123 PM. Every exception, including a failed write, is
    ''' swallowed, so logging never throws to its caller.
    ''' </summary>
    Public Shared Sub WriteMessageToCurrentLog(ByVal message As String, Optional isError As Boolean = False)
        Try
            If LogPath = String.Empty Then
                ReadSharedSettings()
            End If
            If Log OrElse isError Then
                Dim sLogFullPath As String = Path.Combine(LogPath, "RalmeTec_RalbeTor_log_" & DateTime.Now.ToString("MM_dd_yy") & ".txt")
                ' The lock covers both creating and appending, so concurrent writers cannot
                ' interleave lines or race on creating the file.
                SyncLock _logLock
                    If Not File.Exists(sLogFullPath) Then
                        File.Create(sLogFullPath).Close()
                    End If
                    Using writer As StreamWriter = New StreamWriter(sLogFullPath, True)
                        writer.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff tt") & Space(4) & message)
                    End Using
                End SyncLock
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Tests candidate connection values without changing the loaded ones. A blank server or
    ''' database fails at once with a resource message; otherwise a context is opened and
    ''' DatabaseExists decides. Any exception becomes errorDesc with a False result, so the method
    ''' never throws. A user or password passed as Nothing falls back to the current User or
    ''' Password property through CreateEntityConnectionString.
    ''' </summary>
    Public Function CheckConnection(ByVal server As String, ByVal database As String, ByVal user As String, ByVal pwd As String, ByRef errorDesc As String) As Boolean
        Try
            If server Is Nothing OrElse server.Trim = String.Empty Then
                errorDesc = My.Resources.ServerEmpty
                Return False
            End If

            If database Is Nothing OrElse database.Trim = String.Empty Then
                errorDesc = My.Resources.DBNotExist
                Return False
            End If
            Using WSData As New JalveTia.RalbeTorEntities(CreateEntityConnectionString(server, database, user, pwd))
                If WSData.DatabaseExists() Then
                    Return True
                Else
                    errorDesc = My.Resources.DBNotExist
                    Return False
                End If

            End Using
        Catch ex As Exception
            errorDesc = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Makes sure the default group, and the default type under it, exist, creating whichever is
    ''' missing, and caches their IDs. It does nothing once both IDs are known or when either name
    ''' is empty. The type is looked up by name within the group, so the same type name under
    ''' another group does not match. Any failure, including SingleOrDefault finding duplicate
    ''' names, is logged and leaves the IDs Unknown, so the next send tries again.
    ''' </summary>
    Public Sub CreateDefaultValues()
        Try
            If RalbeTorGroup = String.Empty Or RalbeTorType = String.Empty Then Exit Sub
            If RalbeTorGroupId = Unknown Or RalbeTorTypeId = Unknown Then
                Dim docGroupRet As DocGroup
                Dim docTypeRet As DocType
                ' Reads and inserts run in one transaction, so a failure after the group insert
                ' does not leave a group without its type.
                Using scope As New TransactionScope()
                    Using sqlData As New RalbeTorEntities(ConnectionString)
                        docGroupRet = sqlData.DocGroups.Where(Function(elem) elem.Name = RalbeTorGroup).SingleOrDefault()
                        If docGroupRet Is Nothing Then
                            docGroupRet = New DocGroup With {.Name = RalbeTorGroup, .Description = String.Empty, .Inactive = False}
                            sqlData.AddToDocGroups(docGroupRet)
                            ' Saving the group first gives it its DocGroupID, which the new type
                            ' row refers to.
                            sqlData.SaveChanges()

                            docTypeRet = New DocType With {.Name = RalbeTorType, .Description = String.Empty,
                                .DocGroupID = docGroupRet.DocGroupID, .Inactive = False, .DocTypeNum = Nothing}
                            sqlData.AddToDocTypes(docTypeRet)
                            sqlData.SaveChanges()
                        Else
                            docTypeRet = sqlData.DocTypes.Where(Function(elem) elem.Name = RalbeTorType And elem.DocGroupID = docGroupRet.DocGroupID).SingleOrDefault()
                            If docTypeRet Is Nothing Then
                                docTypeRet = New DocType With {.Name = RalbeTorType, .Description = String.Empty,
                                    .DocGroupID = docGroupRet.DocGroupID, .Inactive = False, .DocTypeNum = Nothing}
                                sqlData.AddToDocTypes(docTypeRet)
                                sqlData.SaveChanges()
                            End If

                        End If
                    End Using
                    scope.Complete()
                End Using
                ' The IDs are cached only after the scope has completed and been disposed, so an
                ' insert that was rolled back is never cached.
                RalbeTorGroupId = docGroupRet.DocGroupID
                RalbeTorTypeId = docTypeRet.DocTypeID

            End If
        Catch ex As Exception
            WriteToLog(ex, "CreateDefaultValues")
        End Try
    End Sub
#End Region

#Region "Send pdf"
    ''' <summary>
    ''' Stores PDF-derived pages as one pending document described by the file name. listTif holds
    ''' one inner list per PDF page, each with one or more TIFF byte arrays, and pages are numbered
    ''' continuously across them: [[a],[b,c]] gives pages 1, 2 and 3. An empty listTif writes
    ''' nothing, leaves writedDocID unchanged and still returns True. Any exception rolls back the
    ''' whole document and returns False.
    ''' </summary>
    Private Function TransmitPDF(ByVal listTif As List(Of List(Of Byte())), ByRef writedDocID As String, fileName As String) As Boolean
        Dim docPageRet As DocumentPage
        Dim docRet As JalveTia.Document
        Try
            If RalbeTorTypeId = Unknown Then
                CreateDefaultValues()
            End If
            ' TimeSpan.MaxValue requests the longest scope timeout instead of the default, so
            ' large page sets are less likely to be aborted while the inserts run.
            Using scope As New TransactionScope(TransactionScopeOption.Required, System.TimeSpan.MaxValue)
                Using sqlData As New RalbeTorEntities(ConnectionString)
                    docRet = New JalveTia.Document With
                        {.DocumentDescription = Path.GetFileName(fileName), .DocTypeID = RalbeTorTypeId, .DateSend = Nothing, .RemoteID = Nothing, .DateConfirm = Nothing,
                        .Pending = True, .Comment = String.Empty, .ResendCount = 0, .Sequential = False, .VALNEVIKRalbeTorOriginated = True}
                    If listTif.Count > 0 Then
                        sqlData.AddToDocuments(docRet)
                        Dim pageNo As Integer = 0
                        For Each listImage As List(Of Byte()) In listTif
                            For Each docImg In listImage
                                pageNo += 1
                                docPageRet = New DocumentPage With {
                                           .DocumentID = docRet.DocumentID, .PageType = CShort(PageType.tif),
                                           .PageNo = pageNo, .SecurityPage = False, .Page = docImg}
                                sqlData.AddToDocumentPages(docPageRet)
                            Next
                        Next
                        ' The expected row count is the document plus one row per page, 1 + 3 = 4
                        ' for the example above. A different count is only logged, and the
                        ' transaction still commits.
                        If sqlData.SaveChanges() <> pageNo + 1 Then
                            WriteToLog(New Exception(My.Resources.Discrepancy), "TransmitPDF")
                        End If
                        writedDocID = docRet.DocumentID.ToString

                    End If
                End Using
                scope.Complete()
            End Using
            Return True
        Catch ex As Exception
            WriteToLog(ex, "TransmitPDF")
            Return False
        End Try
    End Function

#End Region
#Region "private methods"
    ''' <summary>
    ''' Lists files under each directory whose paths contain every pattern. The first pattern drives
    ''' the Directory.GetFiles wildcard, the rest are checked with IndexOf, and the results are
    ''' sorted. For example, patterns {"O1_12", ".tif"} keep O1_12_1.tif but drop O1_12.pcl.
    ''' GetFiles returns paths already prefixed with dir, and for a rooted dir Path.Combine returns
    ''' them unchanged.
    ''' </summary>
    Public Shared Function GetFilesUsingLINQ(ByVal srcDirs() As String, ByVal searchPatterns() As String, Optional ByVal searchOption As SearchOption = SearchOption.AllDirectories) As List(Of String)
        Return (From dir In srcDirs, f In Directory.GetFiles(dir, "*" + searchPatterns(0) + "*", searchOption) Where searchPatterns.All(Function(item) f.IndexOf(item) >= 0) Order By f Select Path.Combine(dir, f)).ToList()
    End Function
    ''' <summary>
    ''' Deletes every file under folder, subfolders included, whose path contains both the name and
    ''' the extension. One failed delete is logged with its path, and the rest continue.
    ''' </summary>
    Private Sub DeleteFiles(ByVal folder As String, ByVal fileNameWithoutExtention As String, ByVal fileExtention As String)
        Try
            For Each seletedFile As String In GetFilesUsingLINQ({folder}, {fileNameWithoutExtention, fileExtention}, IO.SearchOption.AllDirectories)
                Try
                    File.Delete(seletedFile)
                Catch ex As Exception
                    WriteToLog(ex, "DeleteFile", seletedFile)
                End Try
            Next
        Catch ex As Exception
            WriteToLog(ex, "DeleteFileAll", Path.Combine(folder, fileNameWithoutExtention + fileExtention))
        End Try
    End Sub
#End Region

#Region "PCL"
    ''' <summary>
    ''' Turns the converted TIFF files, named pattern plus page number, into one pending document,
    ''' inserting a blank page after each page that CreateSimplexPages marked. j counts the blanks
    ''' inserted so far, so page i lands at PageNo i + j. For example, three TIFFs with a blank
    ''' marked after page 2 give PageNo 1, 2, 3 (blank) and 4. writedDocID is set only when at least
    ''' one TIFF was found, and any exception rolls back all rows and returns False.
    ''' </summary>
    Private Function SaveDocument(ByVal tifFolder As String, ByVal filePattern As String, listBlankPages As List(Of String), ByRef writedDocID As Integer) As Boolean
        Dim fileName As String = String.Empty
        ' Listed and sorted outside the Try, so a missing folder throws to PrepareAndTransmitPCL,
        ' which logs it and returns False.
        Dim listExistedTif = Directory.GetFiles(tifFolder, "*" + filePattern + "*.tif").ToList
        listExistedTif.Sort()
        Try
            If RalbeTorTypeId = Unknown Then
                CreateDefaultValues()
            End If
            Using scope As New TransactionScope(TransactionScopeOption.Required, System.TimeSpan.MaxValue)
                Using sqlData As New RalbeTorEntities(ConnectionString)
                    Dim docRet = New JalveTia.Document With
                        {.DocumentDescription = RalbeTorType + " " + DateTime.Now.ToString("MM/dd/yyyy"), .DocTypeID = RalbeTorTypeId, .DateSend = Nothing, .RemoteID = Nothing, .DateConfirm = Nothing,
                        .Pending = True, .Comment = String.Empty, .ResendCount = 0, .Sequential = False, .VALNEVIKRalbeTorOriginated = True}
                    'Write document
                    Dim filesCounter = listExistedTif.Where(Function(elem As String) IO.Path.GetFileName(elem).StartsWith(filePattern)).Count
                    If filesCounter > 0 Then
                        Dim docPageRet As DocumentPage
                        sqlData.AddToDocuments(docRet)
                        Dim j As Integer = 0
                        Dim pageNumber As String
                        For i As Integer = 1 To filesCounter
                            pageNumber = CStr(i)
                            ' The zero-padded number after the pattern is the page number.
                            ' For example, with pattern "X", the file "X0012.tif" matches
                            ' page 12. Every page from 1 to
                            ' filesCounter must be found here. A missing page leaves fileName
                            ' as Nothing, ReadAllBytes throws, and the whole document is
                            ' rolled back.
                            fileName = listExistedTif.Where(Function(elem) Path.GetFileName(elem).StartsWith(filePattern) AndAlso Val(Path.GetFileNameWithoutExtension(elem).Substring(filePattern.Length)) = Val(pageNumber)).FirstOrDefault()
                            docPageRet = New DocumentPage With {
                                   .DocumentID = docRet.DocumentID, .PageType = CShort(PageType.tif),
                                   .PageNo = i + j, .SecurityPage = False, .Page = IO.File.ReadAllBytes(fileName)}
                            sqlData.AddToDocumentPages(docPageRet)

                            ' Blank-page names come from CreateSimplexPages as SimplePageFlag
                            ' + pcl name with its extension replaced by page number + ".tif".
                            ' Stripping the extension gives SimplePageFlag + pattern + page
                            ' number. Only the name is matched: no such file exists, and the
                            ' page content is read from BlankPage.tif.
                            fileName = listBlankPages.Where(Function(elem) Path.GetFileNameWithoutExtension(elem) = (SimplePageFlag + filePattern + pageNumber)).FirstOrDefault()
                            If fileName IsNot Nothing Then
                                j = j + 1
                                docPageRet = New DocumentPage With {
                                       .DocumentID = docRet.DocumentID, .PageType = CShort(PageType.tif),
                                       .PageNo = i + j, .SecurityPage = False, .Page = IO.File.ReadAllBytes(Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "BlankPage.tif"))}
                                sqlData.AddToDocumentPages(docPageRet)

                            End If

                        Next
                        ' The expected count is the document row plus every real and blank page, 1
                        ' + 3 + 1 = 5 in the example above. A mismatch is only logged, and the
                        ' document still commits.
                        If sqlData.SaveChanges() <> filesCounter + j + 1 Then
                            WriteToLog(New Exception(My.Resources.Discrepancy + vbNewLine + String.Format(My.Resources.FileName, ": ", fileName)), "GetDataFromPCL")
                        End If
                        writedDocID = docRet.DocumentID

                    End If
                End Using
                scope.Complete()
            End Using
            Return True
        Catch ex As Exception
            WriteToLog(ex, "GetDataFromPCL", String.Format(My.Resources.FileName, ": ", fileName))
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks that the payload is a PDF, renders it to images with ConvertPdf, converts each image
    ''' to a list of TIFF byte arrays and passes them all to TransmitPDF. It returns TransmitPDF's
    ''' result when conversion succeeds and False when the bytes are not a PDF. When conversion
    ''' produces no images or no TIFFs, it logs an error and returns True, so SendPDFData neither
    ''' retries nor writes a not-sent copy.
    ''' </summary>
    Private Function PassPDFData(ByRef bytes As Byte(), ByVal fileName As String) As Boolean
        If ImageManager.IsPDF(bytes) Then
            'need to convert
            'get bitmaps  for simple pages
            Dim listImages = ImageManager.ConvertPdf(bytes, 1)
            If listImages IsNot Nothing AndAlso listImages.Count > 0 Then
                WriteMessageToCurrentLog(String.Format(My.Resources.CreateBitmapFromPDF, listImages.Count))
                Dim listTif = New List(Of List(Of Byte()))
                For Each pageImage In listImages
                    listTif.Add(ImageManager.ConvertImage(pageImage))

                Next
                If listTif IsNot Nothing AndAlso listTif.Count > 0 Then
                    WriteMessageToCurrentLog(String.Format(My.Resources.CreateTifFromBitmap, listTif.Count))

                    Dim writedDocID = String.Empty
                    Dim bIsSaved = TransmitPDF(listTif, writedDocID, fileName)
                    If bIsSaved Then
                        WriteMessageToCurrentLog(String.Format(My.Resources.NewDocCreated, writedDocID))
                    End If
                    Return bIsSaved
                Else
                    WriteMessageToCurrentLog(My.Resources.ConvertToTifError, True)
                End If
            Else
                WriteMessageToCurrentLog(My.Resources.ConvertToBitmapError, True)
            End If
            Return True
        Else
            WriteMessageToCurrentLog(My.Resources.UnknownDirFormat, True)
        End If
        Return False
    End Function


    ''' <summary>
    ''' Imports one PCL payload end to end. It writes the payload to PclDirectory under a time-stamp
    ''' name, then converts and stores it. If that fails, the PCL is moved to NotSendFileDirectory.
    ''' Finally, every TIFF and PCL file carrying the same name is removed. Both Try blocks log and
    ''' swallow exceptions, so a caller sees a normal return even when a step fails.
    ''' </summary>
    Public Sub PassData(ByRef bytes As Byte())
        Try
            ' The time stamp doubles as the file-name pattern for every later step. Each "0"
            ' becomes the letter "O", so the pattern holds no zeros.
            Dim fileName As String = DateTime.Now.ToString("MM_dd_yyyy_HH_mm_ss_fff_tt").Replace("0", "O")
            Try
                File.WriteAllBytes(Path.Combine(PclDirectory, fileName + PclExtension), bytes)
                If Not PrepareAndTransmitPCL(PclDirectory, fileName + PclExtension, TifDirectory, fileName + TifExtension) Then
                    IO.File.Move(Path.Combine(PclDirectory, fileName + PclExtension), Path.Combine(NotSendFileDirectory, fileName + PclExtension))
                End If
                ' Cleanup runs whether or not the import succeeded, unless the move itself throws.
                ' After a move, the PCL is no longer in PclDirectory, so the second call finds
                ' nothing.
                DeleteFiles(TifDirectory, fileName, TifExtension)
                DeleteFiles(PclDirectory, fileName, PclExtension)
            Catch ex As Exception
                WriteToLog(ex, "PassData", fileName + PclExtension)
            End Try
        Catch ex As Exception
            WriteToLog(ex, "PassData")
        End Try
    End Sub

    ''' <summary>
    ''' Scans the PCL file as text for NewPCLPageMarker and returns the names of blank pages to
    ''' insert, one per page-type indicator 0. A marker counts only when the character three places
    ''' after it is S or s and the one two places after it is 0, 1 or 2. Indicator 0 adds one page
    ''' and records a name; 1 or 2 adds two pages. For example, indicators 0, 1, 0 give page counts
    ''' 1, 3 and 4, so the names are for pages 1 and 4. Errors are logged, and the names found so
    ''' far are returned.
    ''' </summary>
    Private Function CreateSimplexPages(ByVal pclFolder As String, ByVal sFileName As String, ByVal tiffFolder As String) As List(Of String)
        Dim pclContent As String
        Dim iPos As Integer
        Dim pageTypeIndicator As String

        'Constructing blank page to file when NewPCLPageMarker, page type indicator,
        'and simplex indicator are all valid

        Dim iPageNumber As Integer
        Dim outFile As String
        Dim listImagesFileNames As New List(Of String)
        Try
            WriteMessageToCurrentLog(IO.Path.Combine(pclFolder, sFileName))
            pclContent = File.ReadAllText(Path.Combine(pclFolder, sFileName)) ' convert to text
            iPageNumber = 0
            If (pclContent <> String.Empty) Then
                iPos = 0
                ' finds the next occurence of a newpclpageMarker beginning at iPos to the end of the string.
                iPos = pclContent.IndexOf(My.Resources.NewPCLPageMarker, iPos, StringComparison.Ordinal)

                While (iPos > 0)
                    'Verifying that iPos + 3 is less than then the length of  pclContent
                    If (iPos + 3 < pclContent.Length) Then
                        pageTypeIndicator = pclContent.Substring(iPos + 2, 1) 'grabbing page type indicator

                        ' page type indicator is bad if it does not = '0', '1', or '2'
                        ' check for code indicator for blank page

                        If (pclContent.Substring(iPos + 3, 1).ToUpper = "S" And ((pageTypeIndicator = "0") Or (pageTypeIndicator = "1") Or (pageTypeIndicator = "2"))) Then
                            iPageNumber += 1
                            ' ok so we have a valid page
                            If (pageTypeIndicator = "0") Then
                                ' Replace swaps the PCL extension for page number plus .tif,
                                ' ignoring case, in the folder-plus-flag path: file ABC.pcl, page
                                ' 4 and folder T give T\&ABC4.tif. PassData's time-stamp names
                                ' contain no other .pcl, so only the extension is replaced.
                                outFile = Replace(Path.Combine(tiffFolder, SimplePageFlag + sFileName), IO.Path.GetExtension(sFileName), iPageNumber.ToString() + TifExtension, , , CompareMethod.Text)
                                listImagesFileNames.Add(outFile)
                            Else
                                iPageNumber += 1
                            End If


                        End If
                    End If ' If (iPos + 3 < pclContent.Length) Then
                    ' The next search starts one character after the current marker, so
                    ' overlapping markers are found too.
                    iPos = pclContent.IndexOf(My.Resources.NewPCLPageMarker, iPos + 1, StringComparison.Ordinal)
                End While 'While (iPos > 0)
            End If 'If (pclContent <> String.Empty) Then
        Catch ex As Exception
            WriteToLog(ex, "CreateSimplexPages")
        End Try
        Return listImagesFileNames
    End Function

    ''' <summary>
    ''' Blank-page names are computed before conversion and passed to SaveDocument together with the
    ''' TIFF name without extension, which serves as the page-file pattern. A converter result of 0
    ''' means success. Any other code is logged with the converter's own message and returns False,
    ''' and so does any exception; either way PassData then moves the PCL to the not-sent folder.
    ''' </summary>
    Private Function PrepareAndTransmitPCL(pclFolder As String, pclFileName As String, tiffFolder As String, tifFileName As String) As Boolean
        Dim rc As Integer
        Dim newDocID As Integer
        Dim listImagesFileNames As List(Of String)
        'create blank pages
        listImagesFileNames = CreateSimplexPages(pclFolder, pclFileName, tiffFolder)
        Try
            ' Conversion settings are G4 compression, 300 as the resolution that ResolutionX
            ' reports, and the oak_color_1 colour depth; the log line below records all three.
            Dim Converter As CPCLConverter = New CPCLConverter(CPCLConverter.OAK_Compression.OAK_COMPRESSION_G4, 300, CPCLConverter.OAK_ColorDepth.oak_color_1)
            WriteMessageToCurrentLog("In:" + Path.Combine(pclFolder, pclFileName) + ",To:" + Path.Combine(tiffFolder, tifFileName))
            WriteMessageToCurrentLog(String.Format(My.Resources.PclConvertorParams, CStr(Converter.Compression), CStr(Converter.ResolutionX), CStr(Converter.ColorDepth)))
            rc = Converter.ConvertFile(Path.Combine(pclFolder, pclFileName), Path.Combine(tiffFolder, tifFileName))

            If rc = 0 Then
                'create document
                Dim ret = SaveDocument(tiffFolder, Path.GetFileNameWithoutExtension(tifFileName), listImagesFileNames, newDocID)
                ' SaveDocument sets newDocID. It stays 0 when no document was written.
                WriteMessageToCurrentLog(String.Format(My.Resources.NewDocCreated, newDocID))

                Return ret
            Else
                WriteMessageToCurrentLog(String.Format(My.Resources.PclConvertorError, tifFileName, rc, CPCLConverter.GetPclToTiffErrorMessage(rc)), True)
                Return False
            End If
        Catch ex As Exception
            WriteToLog(ex, "GetDataFromPCL", Path.Combine(pclFolder, pclFileName))
            Return False
        End Try
    End Function


#End Region

#Region "NOT sent files"
    ''' <summary>
    ''' Saves a payload that could not be imported as a .tmp file in NotSendFileDirectory, named
    ''' from the current time in 12-hour form. Append mode is on, so two payloads written in the
    ''' same millisecond end up in one file. Errors are logged, never thrown.
    ''' </summary>
    Public Sub WriteNotSentFile(ByVal data As Byte())
        Dim sFilename As String
        Try
            sFilename = Now.ToString("MMddyyy_hhmmss_fff") & ".tmp"

            Try
                My.Computer.FileSystem.WriteAllBytes(Path.Combine(NotSendFileDirectory, sFilename), data, True)
            Catch ex As Exception
                WriteToLog(ex, "WriteTempFile")
            End Try
        Catch ex As Exception
            WriteToLog(ex, "WriteTempFile1")
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Imports a PCL payload, retrying up to 21 times with a half-second pause before each try; the
    ''' counter grows only when PassData throws. The Object parameter must hold a Byte array, or the
    ''' cast fails before the lock is taken. Monitor on the instance serializes this method with
    ''' SendPDFData. If no attempt succeeds, or anything else throws, the Finally writes the payload
    ''' to the not-sent folder and then releases the lock.
    ''' </summary>
    Public Sub SendData(ByVal bytesObject As Object)
        Dim data As Byte() = CType(bytesObject, Byte())
        Dim bSuccess As Boolean = False
        Try
            Monitor.Enter(Me)
            If data IsNot Nothing AndAlso data.Length > 0 Then
                Dim indexConnection = 0
                While bSuccess = False And indexConnection <= 20
                    Try
                        System.Threading.Thread.Sleep(500)
                        PassData(data)
                        WriteMessageToCurrentLog(String.Format(My.Resources.SentBytes, data.Length.ToString()))
                        bSuccess = True
                    Catch ex As Exception
                        WriteToLog(ex, "SendData")
                        indexConnection += 1
                    End Try
                End While
                If bSuccess = False Then
                    WriteMessageToCurrentLog(My.Resources.CanNotSendData, True)
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, "SendData")
        Finally
            If Not bSuccess Then
                WriteNotSentFile(data)
            End If
            Monitor.Exit(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Imports a PDF payload, retrying immediately up to 21 times while PassPDFData returns False
    ''' or throws, and returns whether any attempt succeeded. The same instance lock as SendData
    ''' keeps the two paths from running together. After all attempts fail, the bytes are saved to
    ''' the not-sent folder, and with IsDeleteFiles on, the input file is then deleted.
    ''' </summary>
    Public Function SendPDFData(ByVal bytes() As Byte, fileName As String) As Boolean
        Dim bSuccess As Boolean = False
        Try
            Monitor.Enter(Me)
            If bytes IsNot Nothing AndAlso bytes.Length > 0 Then
                Dim indexConnection = 0
                While bSuccess = False And indexConnection <= 20
                    Try
                        bSuccess = PassPDFData(bytes, fileName)
                        ' The byte count is logged after every attempt, failed ones included.
                        WriteMessageToCurrentLog(String.Format(My.Resources.SentBytes, bytes.Length.ToString()))
                        If bSuccess = False Then
                            indexConnection += 1
                        End If
                    Catch ex As Exception
                        WriteToLog(ex, "SendPDFData")
                        indexConnection += 1
                    End Try
                End While
                If bSuccess = False Then
                    WriteMessageToCurrentLog(My.Resources.CanNotSendData, True)
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, "SendPDFData")
        Finally

            If Not bSuccess Then
                WriteNotSentFile(bytes)
            End If
            If IsDeleteFiles Then
                ' The input file is deleted whatever the outcome, after any not-sent copy has
                ' been written from the bytes in memory. A failed delete is logged, so the lock
                ' below is still released.
                Try
                    My.Computer.FileSystem.DeleteFile(fileName)
                Catch ex As Exception
                    WriteToLog(ex, "SendPDFData", fileName)
                End Try
            End If
            Monitor.Exit(Me)

        End Try
        Return bSuccess
    End Function

End Class
