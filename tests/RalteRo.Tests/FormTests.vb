Imports System.Configuration
Imports System.Net
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml.Linq

''' <summary>
''' The tray window and the settings dialog, on a display (xvfb-run), off the paths that open a
''' message box.
''' </summary>
Public Class FormTests
    Inherits TestSettings

    <Fact>
    Public Sub StartListensAndLogsThenTheTrayMenuOpensHidesAndExits()
        Dim form As New RalmeTecForm()
        form.Show()
        Using client As New Sockets.TcpClient("127.0.0.1", Port)
        End Using
        Assert.Contains("CDPeSignImporter started. Version: Version ", File.ReadAllText(TodaysLogFile))

        form.OpenToolStripMenuItem.PerformClick()
        Assert.True(form.Visible)
        form.HideAction.PerformClick()
        Assert.False(form.Visible)
        form.ExitToolStripMenuItem.PerformClick()
        Assert.True(form.IsDisposed)
        Assert.Throws(Of Sockets.SocketException)(Sub() Call New Sockets.TcpClient("127.0.0.1", Port).Dispose())
    End Sub

    Private Shared Function ErrorShown(ByVal form As SettingsForm, ByVal provider As String, ByVal entry As Control) As String
        Dim errors = DirectCast(GetType(SettingsForm).GetField(provider, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), ErrorProvider)
        Return errors.GetError(entry)
    End Function

    <Fact>
    Public Sub FolderThatDoesNotExistIsMarkedUntilItExists()
        Using form As New SettingsForm(New BeldaRel.BeldaRel(True))
            Dim folder As String = Path.Combine(Pcl, "later")
            form.TemporaryPCLFolderEntry.Text = folder
            Assert.False(form.InputValidate(SettingsForm.SettingValidation.Pcl))
            Assert.Equal("The folder does not exist.", ErrorShown(form, "_tempPclFolderErrorProvider", form.TemporaryPCLFolderEntry))

            Directory.CreateDirectory(folder)
            Assert.True(form.InputValidate(SettingsForm.SettingValidation.Pcl))
            Assert.Equal("", ErrorShown(form, "_tempPclFolderErrorProvider", form.TemporaryPCLFolderEntry))

            form.TemporaryPCLFolderEntry.Text = ""
            Assert.False(form.InputValidate(SettingsForm.SettingValidation.Pcl))
            Assert.Equal("A folder is required.", ErrorShown(form, "_tempPclFolderErrorProvider", form.TemporaryPCLFolderEntry))
        End Using
    End Sub

    <Fact>
    Public Sub TwoOkSavesWriteTheSettingsAndKeepTheConnectionString()
        Dim configFile As String = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None).FilePath
        Dim original As String = File.ReadAllText(configFile)
        Try
            For Each typeName As String In {"Saved type", "Saved again"}
                Dim form As New SettingsForm(New BeldaRel.BeldaRel(True))
                form.Show()
                form.PortNumberEntry.Value = Port + 1
                form.DefaultTypeEntry.Text = typeName
                form.OKAction.PerformClick()
                Assert.True(form.IsDisposed)
            Next

            Dim saved = XDocument.Load(configFile).Root
            Dim settings = saved.Element("appSettings").Elements("add").ToDictionary(Function(e) e.Attribute("key").Value, Function(e) e.Attribute("value").Value)
            Assert.Equal(CStr(Port + 1), settings("Port"))
            Assert.Equal("Saved again", settings("DefaultTypeName"))
            Assert.Equal(Pcl, settings("PCLDirectory"))
            Dim connection = saved.Element("connectionStrings")?.Elements("add").SingleOrDefault(Function(e) e.Attribute("name").Value = "ConnectionString")
            Assert.NotNull(connection)
            Assert.Equal(New BeldaRel.BeldaRel(True).CreateEntityConnectionString(Server, Database, User, Password), connection.Attribute("connectionString").Value)
        Finally
            File.WriteAllText(configFile, original)
        End Try
    End Sub
End Class
