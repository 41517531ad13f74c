Imports System.Configuration
Imports System.Reflection
Imports JalveTia

''' <summary>
''' The base of the tests. The program's settings for the tests are those in App.config; the
''' database is the one that .ci/mariadb.sh makes. Its folders are made here, empty.
''' </summary>
Public MustInherit Class TestSettings
    Public Const Server As String = "127.0.0.1"
    Public Const Database As String = "ralbetor"
    Public Const User As String = "ralbetor"
    Public Const Password As String = "ralbetor"
    Public Const Port As Integer = 9101

    Public Shared ReadOnly Property Pcl As String = Folder("PCLDirectory")
    Public Shared ReadOnly Property Tif As String = Folder("TIFDirectory")
    Public Shared ReadOnly Property NotSent As String = Folder("NotSendFileDirectory")
    Public Shared ReadOnly Property Log As String = Folder("LogFilePath")
    Public Shared ReadOnly Property Watch As String = Folder("WatchDirectory")

    ''' <summary>
    ''' Under Mono, Entity Framework's first model load starts System.Web, which the test host has
    ''' loaded, and its configuration system then hides the test assembly's .config. The model is
    ''' loaded once here and the program's own configuration system put back.
    ''' </summary>
    Shared Sub New()
        Dim configSystem = GetType(ConfigurationManager).GetField("configSystem", BindingFlags.Static Or BindingFlags.NonPublic)
        Dim programConfig = configSystem?.GetValue(Nothing)
        Using db = Entities()
            db.DocGroups.Count()
        End Using
        configSystem?.SetValue(Nothing, programConfig)
    End Sub

    Private Shared Function Folder(ByVal setting As String) As String
        Dim path As String = ConfigurationManager.AppSettings(setting)
        If Directory.Exists(path) Then
            Directory.Delete(path, True)
        End If
        Directory.CreateDirectory(path)
        Return path
    End Function

    Public Shared Function Entities() As RalbeTorEntities
        Return New RalbeTorEntities(ConfigurationManager.ConnectionStrings("ConnectionString").ConnectionString)
    End Function

    Public Shared Function LastDocumentId() As Integer
        Using db = Entities()
            Return If(db.Documents.Max(Function(d) CType(d.DocumentID, Integer?)), 0)
        End Using
    End Function

    ''' <summary>
    ''' The documents stored after afterId, waiting up to the given seconds for the first.
    ''' </summary>
    Public Shared Function DocumentsAfter(ByVal afterId As Integer, Optional ByVal seconds As Integer = 30) As List(Of Document)
        Dim until As Date = Date.Now.AddSeconds(seconds)
        Do
            Using db = Entities()
                Dim found = db.Documents.Include("DocumentPages").Where(Function(d) d.DocumentID > afterId).ToList()
                If found.Count > 0 OrElse Date.Now > until Then
                    Return found
                End If
            End Using
            Threading.Thread.Sleep(250)
        Loop
    End Function

    Public Shared Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 30) As Boolean
        Dim until As Date = Date.Now.AddSeconds(seconds)
        While Not condition()
            If Date.Now > until Then Return False
            Threading.Thread.Sleep(250)
        End While
        Return True
    End Function

    ''' <summary>
    ''' True when the not-sent folder holds a file with exactly these bytes.
    ''' </summary>
    Public Shared Function IsKeptAsNotSent(ByVal data As Byte()) As Boolean
        Return Directory.GetFiles(NotSent).Any(Function(f) File.ReadAllBytes(f).SequenceEqual(data))
    End Function

    ''' <summary>
    ''' The day's log file in the log folder, named as BeldaRel writes it.
    ''' </summary>
    Public Shared ReadOnly Property TodaysLogFile As String
        Get
            Return Path.Combine(Log, "RalmeTec_RalbeTor_log_" & Date.Now.ToString("MM_dd_yy") & ".txt")
        End Get
    End Property

    Public Shared ReadOnly Property BlankPage As Byte()
        Get
            Return File.ReadAllBytes(Path.Combine(Path.GetDirectoryName(GetType(BeldaRel.BeldaRel).Assembly.Location), "BlankPage.tif"))
        End Get
    End Property
End Class
