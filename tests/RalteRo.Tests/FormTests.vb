Imports System.Configuration
Imports System.Net
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml.Linq

''' <summary>
''' The tray window and the settings dialog, on a display (xvfb-run). The one message box that a
''' test opens is answered by the test.
''' </summary>
Public Class FormTests
    Inherits TestSettings

    <Fact>
    Public Sub StartListensAndLogsThenTheTrayMenuOpensHidesAndExits()
        ' Load starts the configured listener. The connect on Port relies on the test settings
        ' choosing TCP.
        Dim form As New RalmeTecForm()
        form.Show()
        Using client As New Sockets.TcpClient("127.0.0.1", Port)
        End Using
        ' RunReceiver writes the version resource twice, once formatted with ": " and once inside
        ' the label text formatted with a space.
        Assert.Contains("CDPeSignImporter started. Version: Version ", File.ReadAllText(TodaysLogFile))

        form.OpenToolStripMenuItem.PerformClick()
        Assert.True(form.Visible)
        form.HideAction.PerformClick()
        Assert.False(form.Visible)
        ' Exit sets _doExit, so FormClosing lets the close go ahead and stops the TCP listener.
        ' Closing a shown form disposes it.
        form.ExitToolStripMenuItem.PerformClick()
        Assert.True(form.IsDisposed)
        Assert.Throws(Of Sockets.SocketException)(Sub() Call New Sockets.TcpClient("127.0.0.1", Port).Dispose())
    End Sub

    ''' <summary>
    ''' The settings file that the dialog saves to; the tests that save put it back.
    ''' </summary>
    Private Shared ReadOnly Property ConfigFile As String = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None).FilePath

    ''' <summary>
    ''' Hands the first shown form of the given type to the action, from a timer that ticks inside
    ''' the modal loop of a dialog or message box. Disposing the timer ends the wait.
    ''' </summary>
    Private Shared Function WhenShown(ByVal typeName As String, ByVal action As Action(Of Form)) As System.Windows.Forms.Timer
        ' A WinForms timer ticks through this thread's message loop. It keeps firing while
        ' ShowDialog or a message box runs its own modal loop.
        Dim wait As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler wait.Tick, Sub()
                                  ' Only a visible form is taken, so one that is created but not
                                  ' yet shown is skipped.
                                  Dim shown = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = typeName AndAlso f.Visible)
                                  If shown IsNot Nothing Then
                                      ' Stopped before the action, so a later tick cannot act on
                                      ' the same form a second time.
                                      wait.Stop()
                                      action(shown)
                                  End If
                              End Sub
        wait.Start()
        ' Callers hold it in Using, so the wait ends once the modal call returns, even if the form
        ' never appeared.
        Return wait
    End Function

    <Fact>
    Public Sub SwitchToTheFolderStopsTcpAndTheCloseButtonKeepsTheFolderWatched()
        ' OK in the dialog writes the config file, so its text is kept here and written back in
        ' Finally.
        Dim original As String = File.ReadAllText(ConfigFile)
        Dim form As New RalmeTecForm()
        Dim pdfFile As String = Path.Combine(Watch, "after close.pdf")
        Try
            form.Show()
            ' OK inside the modal dialog makes RunReceiver stop the TCP listener and start the
            ' folder listener.
            Using chooseFolder = WhenShown("SettingsForm", Sub(dialog)
                                                               DirectCast(dialog, SettingsForm).FolderSource.Checked = True
                                                               DirectCast(dialog, SettingsForm).OKAction.PerformClick()
                                                           End Sub)
                form.SettingsToolStripMenuItem.PerformClick()
            End Using
            ' A refused connection shows the TCP listener stopped when the protocol changed.
            Assert.Throws(Of Sockets.SocketException)(Sub() Call New Sockets.TcpClient("127.0.0.1", Port).Dispose())

            ' The window's close button only hides it.
            form.Close()
            ' UserClosing with _doExit still False cancels the close.
            Assert.False(form.IsDisposed)
            Dim lastId = LastDocumentId()
            File.WriteAllBytes(pdfFile, PdfJobTests.SquaresPdf(1))
            ' The window's counters are set on this thread, so it goes on handling messages.
            Assert.True(WaitFor(Function()
                                    ' SetText's Invoke waits until this thread pumps messages, so
                                    ' each poll runs DoEvents before it reads the newest document
                                    ' ID.
                                    Application.DoEvents()
                                    Return LastDocumentId() > lastId
                                End Function, 60))
            ' Exactly one new document is expected, described by the name of the dropped file.
            Assert.Equal("after close.pdf", Assert.Single(DocumentsAfter(lastId, 0)).DocumentDescription)
        Finally
            ' Exit, not Close, sets _doExit, so the folder listener stops before the config is
            ' written back.
            form.ExitToolStripMenuItem.PerformClick()
            File.WriteAllText(ConfigFile, original)
            File.Delete(pdfFile)
        End Try
    End Sub

    Private Shared Function ErrorShown(ByVal form As SettingsForm, ByVal provider As String, ByVal entry As Control) As String
        ' The error providers are private, so they are read by reflection under the field name
        ' given. An unknown name makes GetField return Nothing, and this line throws.
        Dim errors = DirectCast(GetType(SettingsForm).GetField(provider, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), ErrorProvider)
        ' GetError gives an empty string when no error is set, which the tests use to see a
        ' cleared mark.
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
            ' The same text passes once the folder exists, and the earlier mark is cleared.
            Assert.True(form.InputValidate(SettingsForm.SettingValidation.Pcl))
            Assert.Equal("", ErrorShown(form, "_tempPclFolderErrorProvider", form.TemporaryPCLFolderEntry))

            form.TemporaryPCLFolderEntry.Text = ""
            Assert.False(form.InputValidate(SettingsForm.SettingValidation.Pcl))
            Assert.Equal("A folder is required.", ErrorShown(form, "_tempPclFolderErrorProvider", form.TemporaryPCLFolderEntry))
        End Using
    End Sub

    <Fact>
    Public Sub OkSavesCancelSavesWhenAskedAndTheConnectionStringIsKept()
        Dim original As String = File.ReadAllText(ConfigFile)
        Try
            ' Each pass builds a new dialog from freshly read settings, so the second one saves
            ' over a file the first has already written.
            For Each typeName As String In {"Saved type", "Saved again"}
                Dim form As New SettingsForm(New BeldaRel.BeldaRel(True))
                form.Show()
                ' Port + 1 is only checked in the saved file. Nothing listens on it.
                form.PortNumberEntry.Value = Port + 1
                form.DefaultTypeEntry.Text = typeName
                form.OKAction.PerformClick()
                Assert.True(form.IsDisposed)
            Next
            Using form As New SettingsForm(New BeldaRel.BeldaRel(True))
                form.Show()
                form.PortNumberEntry.Value = Port + 1
                form.DefaultTypeEntry.Text = "Saved on cancel"
                ' Cancel asks through a message box whether to save. The timer answers Yes from
                ' inside that modal loop, and setting DialogResult closes the box.
                Using answerYes = WhenShown("MessageBoxForm", Sub(box) box.DialogResult = DialogResult.Yes)
                    form.CancelAction.PerformClick()
                End Using
            End Using

            Dim saved = XDocument.Load(ConfigFile).Root
            ' ToDictionary throws on a repeated key, so every setting must appear only once.
            Dim settings = saved.Element("appSettings").Elements("add").ToDictionary(Function(e) e.Attribute("key").Value, Function(e) e.Attribute("value").Value)
            Assert.Equal(CStr(Port + 1), settings("Port"))
            ' The Yes given on cancel saved last, so its type name replaces the two saved with OK.
            Assert.Equal("Saved on cancel", settings("DefaultTypeName"))
            ' A setting the dialog was not asked to change keeps its test value.
            Assert.Equal(Pcl, settings("PCLDirectory"))
            Dim connection = saved.Element("connectionStrings")?.Elements("add").SingleOrDefault(Function(e) e.Attribute("name").Value = "ConnectionString")
            Assert.NotNull(connection)
            ' The stored string must equal one built from the same four parts, which shows that
            ' saving did not drop or rewrite it.
            Assert.Equal(New BeldaRel.BeldaRel(True).CreateEntityConnectionString(Server, Database, User, Password), connection.Attribute("connectionString").Value)
        Finally
            File.WriteAllText(ConfigFile, original)
        End Try
    End Sub
End Class
