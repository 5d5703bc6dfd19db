<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The window's jobs against the web-service stand-in, under an X display. Message boxes that a
''' job opens are closed by a timer, and their captions kept in Dialogs.
''' </summary>
Public Class WindowTests
    Implements IDisposable

    Private ReadOnly Machine As New TestEnvironment
    Private ReadOnly Config As clsConfig = TestEnvironment.NewConfig()
    Private ReadOnly Dialogs As New List(Of String)
    Private WithEvents DialogCloser As New Timer With {.Interval = 300}
    Private Main As TLSync.frmMain

    Public Sub Dispose() Implements IDisposable.Dispose
        DialogCloser.Stop()
        If Main IsNot Nothing Then
            Main.Close()
        End If
        Machine.Dispose()
    End Sub

    Private Sub DialogCloser_Tick(sender As Object, e As EventArgs) Handles DialogCloser.Tick
        For Each Dialog As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not TypeOf Dialog Is TLSync.frmMain AndAlso Not TypeOf Dialog Is TLSync.frmOptions Then
                Dialogs.Add(Dialog.Text)
                Dialog.Close()
            End If
        Next
    End Sub

    Private Function OpenMain() As TLSync.frmMain
        saveConfig(Config)
        Main = New TLSync.frmMain
        Main.Show()
        Application.DoEvents()
        DialogCloser.Start()
        Return Main
    End Function

    Private Function Log() As List(Of String)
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
        Assert.Matches("TL\d+_1\.xml$", Saved)
        Assert.Contains("Information: Empfangen: " & Path.GetFileName(Saved), Log)
        Assert.Equal("Ende: Synchronisation beendet", Log.First)
    End Sub

    <Fact>
    Public Sub UploadArchivesTheFileAndLogsTheReply()
        OpenMain()
        Main.tbXMLUpload.Text = UploadFile("termin.xml", "W-1")
        Main.btnUploadRun.PerformClick()
        Assert.True(File.Exists(Path.Combine(Config.ArchiveDir, "termin.xml")))
        Assert.Contains("Information: Senden: termin.xml", Log)
        Assert.Contains("Information: ==-- STATUS - Information --==", Log)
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
        Config.PasswordSet("falsch")
        OpenMain()
        Main.btnAutoRun.PerformClick()
        Assert.Equal("Auto Start", Main.btnAutoRun.Text)
        Assert.Contains("Fehler: Fehler bei Verbindungstest!", Log)
        Assert.False(Main.tAutoRun.Enabled)
    End Sub

    <Fact>
    Public Sub AutoRunSendsTheOldestWaitingFileEachTick()
        File.SetLastWriteTimeUtc(UploadFile("alt.xml", "W-2"), Date.UtcNow.AddMinutes(-5))
        UploadFile("neu.xml", "W-3")
        OpenMain()
        Main.btnAutoRun.PerformClick()
        Assert.Equal("Auto Stop", Main.btnAutoRun.Text)
        Assert.False(Main.pUpload.Enabled)

        GetType(TLSync.frmMain).GetMethod("tAutoRun_Tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Main, {Nothing, EventArgs.Empty})
        Assert.True(File.Exists(Path.Combine(Config.ArchiveDir, "alt.xml")))
        Assert.True(File.Exists(Path.Combine(Config.UploadDir, "neu.xml")))
        Assert.True(Main.tAutoRun.Enabled)
    End Sub

    <Fact>
    Public Sub OptionsSaveRefusesAMissingFolderAndWritesConfigXml()
        Const RunKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey(RunKey).SetValue("TLSync", "TLSync.exe -autorun")
        Config.runAs = clsConfig.eRunAs.withAutoStart
        OpenMain()
        Dim Options As New TLSync.frmOptions(Main)
        Options.Show()
        Application.DoEvents()
        Dim Before As String = File.ReadAllText(Machine.ConfigFile)

        Options.tbUpload.Text = Path.Combine(Config.UploadDir, "fehlt")
        Options.btnSave.PerformClick()
        Assert.Contains("Fehler", Dialogs)
        Assert.Equal(Before, File.ReadAllText(Machine.ConfigFile))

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
