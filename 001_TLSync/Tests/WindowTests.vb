<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The window's jobs against the web-service stand-in, under an X display. Message boxes that a
''' job opens are closed by a timer, and their captions kept in Dialogs; a file dialog gets OpenFile.
''' </summary>
Public Class WindowTests
    Implements IDisposable

    ''' <summary>
    ''' Created for every test: it saves config.xml and removes it, so the window reads only what
    ''' OpenMain writes, and Dispose restores the old file.
    ''' </summary>
    Private ReadOnly Machine As New TestEnvironment
    ''' <summary>
    ''' Fresh settings with new temporary folders; only changes made before OpenMain reach the
    ''' window.
    ''' </summary>
    Private ReadOnly Config As clsConfig = TestEnvironment.NewConfig()
    Private ReadOnly Dialogs As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread whenever messages are pumped, including inside
    ''' a modal dialog's own loop, so it can close a dialog that is blocking a PerformClick in the
    ''' test.
    ''' </summary>
    Private WithEvents DialogCloser As New Timer With {.Interval = 300}
    Private Main As TLSync.frmMain
    ''' <summary>
    ''' Set just before an action that opens a file dialog; once used it is cleared, and any later
    ''' file dialog is closed like a message box.
    ''' </summary>
    Private OpenFile As String
    Private Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>
    ''' The timer stops first so that no tick runs while the window closes; config.xml is restored
    ''' last.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        DialogCloser.Stop()
        If Main IsNot Nothing Then
            Main.Close()
        End If
        Machine.Dispose()
    End Sub

    Private Sub DialogCloser_Tick(sender As Object, e As EventArgs) Handles DialogCloser.Tick
        ' A copy is taken, because closing forms while walking the live OpenForms collection would
        ' change it during the loop.
        For Each Dialog As Form In Application.OpenForms.Cast(Of Form).ToList
            ' Mono's dialog form type is not public, so it is recognised by its type name.
            If OpenFile IsNot Nothing AndAlso Dialog.GetType.Name = "DialogForm" Then
                ' Mono's file dialog: the file name goes in and Open is clicked.
                Dim Owner As FileDialog = Dialog.GetType.GetField("owner", Hidden).GetValue(Dialog)
                DirectCast(GetType(FileDialog).GetField("fileNameComboBox", Hidden).GetValue(Owner), ComboBox).Text = OpenFile
                ' Cleared before the click ends the dialog, so a later tick does not fill in a
                ' second file dialog.
                OpenFile = Nothing
                DirectCast(GetType(FileDialog).GetField("openSaveButton", Hidden).GetValue(Owner), Button).PerformClick()
            ElseIf Not TypeOf Dialog Is TLSync.frmMain AndAlso Not TypeOf Dialog Is TLSync.frmOptions Then
                Dialogs.Add(Dialog.Text)
                Dialog.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' The settings are written before the window is created, because the window takes its labels
    ''' from config.xml; DoEvents lets loading finish. The timer starts only after that, so a
    ''' message box raised during loading would not be closed.
    ''' </summary>
    Private Function OpenMain() As TLSync.frmMain
        saveConfig(Config)
        Main = New TLSync.frmMain
        Main.Show()
        Application.DoEvents()
        DialogCloser.Start()
        Return Main
    End Function

    Private Sub Invoke(pHandler As String)
        ' Calls a private handler by name with a Nothing sender, for events that no PerformClick
        ' can raise, such as a double-click or a timer tick.
        GetType(TLSync.frmMain).GetMethod(pHandler, Hidden).Invoke(Main, {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' A web service of its own for the window's syncs: it hands out session codes and answers
    ''' every other call with pReply; the schema comes from the stand-in. Returns its address.
    ''' </summary>
    Private Shared Function ReplyServer(pReply As String) As String
        Dim Listener As New Net.HttpListener
        ' The port is 18100 plus a random 0 to 799.
        Dim Url As String = "http://127.0.0.1:" & (18100 + New Random().Next(800)) & "/antwort/"
        Listener.Prefixes.Add(Url)
        Listener.Start()
        Dim Serve As New Threading.Thread(
            Sub()
                Do
                    Dim Ctx As Net.HttpListenerContext = Listener.GetContext()
                    Dim Answer As String
                    ' A GET asks for the schema, which is fetched from the main service and passed
                    ' on.
                    If Ctx.Request.HttpMethod = "GET" Then
                        Answer = New Net.WebClient().DownloadString(TestEnvironment.URL & "xml/syncTL.xsd")
                    Else
                        Dim Op As String = Ctx.Request.Headers("SOAPAction").Trim(""""c).Split("/"c).Last
                        ' GetSessionCode always gets the integers 1 and 2; every other operation
                        ' gets pReply, escaped so the document travels as the text of its Result
                        ' element.
                        Answer = "<soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body><" & Op & "Response xmlns=""http://tempuri.org/wsTLSync/Service1""><" & Op & "Result>" &
                            If(Op = "GetSessionCode", "<int>1</int><int>2</int>", Security.SecurityElement.Escape(pReply)) & "</" & Op & "Result></" & Op & "Response></soap:Body></soap:Envelope>"
                    End If
                    Dim Bytes As Byte() = Text.Encoding.UTF8.GetBytes(Answer)
                    Ctx.Response.ContentType = "text/xml; charset=utf-8"
                    Ctx.Response.OutputStream.Write(Bytes, 0, Bytes.Length)
                    Ctx.Response.Close()
                Loop
            End Sub) With {.IsBackground = True}
        Serve.Start()
        Return Url
    End Function

    Private Function Log() As List(Of String)
        ' First column and fourth sub-item, e.g. "Information: Konfiguration gelesen"; the
        ' assertions expect the newest row first.
        Return Main.lvLog.Items.Cast(Of ListViewItem).Select(Function(Row) Row.Text & ": " & Row.SubItems(3).Text).ToList
    End Function

    Private Function UploadFile(pName As String, pUID As String) As String
        Dim FileName As String = Path.Combine(Config.UploadDir, pName)
        File.WriteAllText(FileName, "<SyncML xmlns=""syncTL""><SyncHdr><SessionID>W1</SessionID><MsgID>1</MsgID></SyncHdr><SyncBody>" &
            "<Add><CmdID>1</CmdID><VEvent><UID>" & pUID & "</UID><DTStart>2027-05-01T08:00:00</DTStart></VEvent></Add></SyncBody></SyncML>")
        Return FileName
    End Function

    <Fact>
    Public Sub StartShowsTheSettingsAndTheUploadList()
        UploadFile("wartet.xml", "W-0")
        OpenMain()
        Assert.Equal("7", Main.lblMandantNr.Text)
        Assert.Equal("7_MUELLER", Main.lblSyncTarget.Text)
        Assert.Equal("wartet.xml", Main.lbUpload.GetItemText(Main.lbUpload.Items(0)))
        Assert.Contains("Information: Konfiguration gelesen", Log)
    End Sub

    <Fact>
    Public Sub DownloadSavesTheReplyAndLogsIt()
        OpenMain()
        Main.tbSync.SelectedTab = Main.tpDownload
        Main.btnRun.PerformClick()
        Dim Saved As String = Directory.GetFiles(Config.DownloadDir).Single
        ' Session prefix TL plus digits, then the message ID 1.
        Assert.Matches("TL\d+_1\.xml$", Saved)
        Assert.Contains("Information: Empfangen: " & Path.GetFileName(Saved), Log)
        Assert.Equal("Ende: Synchronisation beendet", Log.First)
    End Sub

    <Fact>
    Public Sub UploadArchivesTheFileAndLogsTheReply()
        UploadFile("termin.xml", "W-1")
        OpenMain()
        ' A double-click picks the file. While the web service can't be reached, reading it fails
        ' and must not keep the file open.
        Main.Config.WebServiceURL = "http://127.0.0.1:1/"
        ' The double-click works on the selected item.
        Main.lbUpload.SelectedIndex = 0
        Invoke("lbUpload_DoubleClick")
        Main.Config.WebServiceURL = Config.WebServiceURL
        Main.btnUploadRun.PerformClick()
        Assert.True(File.Exists(Path.Combine(Config.ArchiveDir, "termin.xml")))
        Assert.Contains("Information: Senden: termin.xml", Log)
        Assert.Contains("Information: ==-- STATUS - Information --==", Log)
    End Sub

    <Fact>
    Public Sub AStatusAfterAnotherCommandIsLoggedByItsOwnCode()
        ' The reply has an Alert before a Status with code 403 for Sync; the status must still be
        ' logged with the Berechtigung type.
        Config.WebServiceURL = ReplyServer("<SyncML xmlns=""syncTL""><SyncHdr><SessionID>A1</SessionID><MsgID>0</MsgID></SyncHdr><SyncBody>" &
            "<Alert><CmdID>1</CmdID><Data>200</Data></Alert><Status><CmdID>2</CmdID><Cmd>Sync</Cmd><Data>403</Data><Text>gesperrt</Text></Status></SyncBody></SyncML>")
        OpenMain()
        Main.tbSync.SelectedTab = Main.tpDownload
        Main.btnRun.PerformClick()
        Assert.Contains("Berechtigung: ==-- STATUS - Zugriff verweigert --==", Log)
    End Sub

    <Fact>
    Public Sub OpenLogShowsEveryDayOfTheFile()
        Dim Alt As New clsLog(TestEnvironment.NewDir())
        ' Entries on two different days in one file must both be listed.
        Alt.WriteFile(New clsLogEntry("TLSync", #12/13/2026 10:00:00 AM#, "Tag eins", "", clsLog.MsgType.Start))
        Alt.WriteFile(New clsLogEntry("TLSync", #12/14/2026 10:00:00 AM#, "Tag zwei", "", clsLog.MsgType.Ende))
        OpenMain()
        OpenFile = Alt.FullFileName
        Main.mnuOpenLog.PerformClick()
        Assert.Equal({"Ende: Tag zwei", "Start: Tag eins"}, Log)
    End Sub

    <Fact>
    Public Sub AMissingUploadFileIsLoggedAsFehler()
        OpenMain()
        Main.tbXMLUpload.Text = Path.Combine(Config.UploadDir, "fehlt.xml")
        Main.btnUploadRun.PerformClick()
        Assert.Equal("Fehler: Datei 'fehlt.xml' nicht gefunden!", Log.First)
    End Sub

    <Fact>
    Public Sub AutoRunStaysOffWhenTheConnectionTestAnswers403()
        ' With a wrong password the connection test is answered with 403.
        Config.PasswordSet("falsch")
        OpenMain()
        Main.btnAutoRun.PerformClick()
        Assert.Equal("Auto Start", Main.btnAutoRun.Text)
        Assert.Contains("Fehler: Fehler bei Verbindungstest!", Log)
        Assert.False(Main.tAutoRun.Enabled)
    End Sub

    <Fact>
    Public Sub AutoRunSendsTheOldestWaitingFileEachTick()
        ' Backdated so that alt.xml is the older of the two waiting files.
        File.SetLastWriteTimeUtc(UploadFile("alt.xml", "W-2"), Date.UtcNow.AddMinutes(-5))
        UploadFile("neu.xml", "W-3")
        OpenMain()
        Main.btnAutoRun.PerformClick()
        Assert.Equal("Auto Stop", Main.btnAutoRun.Text)
        Assert.False(Main.pUpload.Enabled)

        Invoke("tAutoRun_Tick")
        Assert.True(File.Exists(Path.Combine(Config.ArchiveDir, "alt.xml")))
        ' Only one file is sent per tick, and the timer keeps running.
        Assert.True(File.Exists(Path.Combine(Config.UploadDir, "neu.xml")))
        Assert.True(Main.tAutoRun.Enabled)
    End Sub

    <Fact>
    Public Sub OptionsSaveRefusesAMissingFolderAndWritesConfigXml()
        Const RunKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"
        ' A Run entry in auto-start mode, so the later save in manual mode has something to
        ' remove.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey(RunKey).SetValue("TLSync", "TLSync.exe -autorun")
        Config.runAs = clsConfig.eRunAs.withAutoStart
        OpenMain()
        Dim Options As New TLSync.frmOptions(Main)
        Options.Show()
        Application.DoEvents()
        ' Refused saves must leave this text unchanged.
        Dim Before As String = File.ReadAllText(Machine.ConfigFile)

        Options.tbUpload.Text = Path.Combine(Config.UploadDir, "fehlt")
        Options.btnSave.PerformClick()
        Assert.Contains("Fehler", Dialogs)
        Assert.Equal(Before, File.ReadAllText(Machine.ConfigFile))

        ' A system name that the web service doesn't know leaves "unbekannt" in the number box.
        Options.tbUpload.Text = Config.UploadDir
        Options.tbMandanNr.Text = "unbekannt"
        Options.btnSave.PerformClick()
        Assert.Equal(Before, File.ReadAllText(Machine.ConfigFile))
        Options.tbMandanNr.Text = "7"

        Dim Upload As String = TestEnvironment.NewDir()
        Options.tbUpload.Text = Upload
        Options.rbManuell.Checked = True
        Options.btnSave.PerformClick()
        Dim Saved As clsConfig = readConfig()
        Assert.Equal(Upload, Saved.UploadDir)
        Assert.Equal(clsConfig.eRunAs.manuell, Saved.runAs)
        Assert.Null(Microsoft.Win32.Registry.CurrentUser.OpenSubKey(RunKey).GetValue("TLSync"))
    End Sub

End Class
