Imports System.Threading
Imports TLSyncClient.wsTLSync
Imports TLSyncClient.Tests.TestEnvironment

''' <summary>
''' Runs modSync and the proxy against the web-service stand-in (stubs/wsTLSync), which
''' build-and-test.sh starts with stubs/wsTLSync/data.xml.
''' </summary>
Public Class SyncTests

    ''' <summary>
    ''' Collects only the log messages; details and type are dropped, and the connection icon is
    ''' ignored.
    ''' </summary>
    Private Class Protokoll
        Implements ifProtocoll
        Public ReadOnly Log As New List(Of String)
        Public Sub Set_ConnectIcon(pConn As ifProtocoll.eConnect) Implements ifProtocoll.Set_ConnectIcon
        End Sub
        Public Sub AddLog(pMessage As String, pDetails As String, pType As clsLog.MsgType) Implements ifProtocoll.AddLog
            Log.Add(pMessage)
        End Sub
    End Class

    ''' <summary>
    ''' Parses the reply and takes its first command, which these tests expect to be a status.
    ''' </summary>
    Private Shared Function FirstStatus(pConfig As clsConfig, pXML As String) As clsEStatus
        Return GetSyncTLFromString(pConfig, pXML, Nothing).SyncBody.CommandList.GetByIndex(0)
    End Function

    <Fact>
    Public Sub SyncTestAnswers200AndAWrongPassword403()
        Dim Config As clsConfig = NewConfig()
        Assert.Equal(clsEStatus.eStatus.s200_Success, FirstStatus(Config, SyncTest(Config, New Protokoll)).Data)
        Config.PasswordSet("falsch")
        ' The same settings with only the password changed now get code 403.
        Assert.Equal(clsEStatus.eStatus.e403_Forbidden, FirstStatus(Config, SyncTest(Config, New Protokoll)).Data)
    End Sub

    <Fact>
    Public Sub SyncStartReplyIsSavedAsSessionIdMsgIdWithItsAppointments()
        Dim Config As clsConfig = NewConfig()
        Dim Doc As clsESyncTL = GetSyncTLFromString(Config, SyncStart(Config, Nothing, Nothing), Nothing)
        Assert.Equal(1, Doc.SyncBody.CountAdd)
        Assert.Equal("7_MUELLER", Doc.SyncHdr.Target.LocURI)

        Dim FileName As String = Doc.SaveFile(clsConfig.ReturnRealDir(Config.DownloadDir))
        ' The file is named SessionID_1.xml; backslashes become "/" so GetFileName also works on a
        ' Windows-style path.
        Assert.Equal(Doc.SyncHdr.SessionID & "_1.xml", Path.GetFileName(FileName.Replace("\", "/")))
        Dim Saved As String = File.ReadAllText(Path.Combine(Config.DownloadDir, Doc.SyncHdr.SessionID & "_1.xml"))
        Assert.Contains("<VEvent>", Saved)
        Assert.Contains("<Customer>", Saved)
        Assert.Contains("A-100", Saved)

        ' The session of the last download can be fetched back from the service.
        Assert.Equal(Doc.SyncHdr.SessionID, SyncLastSessionId(Config, New Protokoll))
    End Sub

    <Fact>
    Public Sub SyncStartWithADateLeavesOutEarlierAppointments()
        Dim Config As clsConfig = NewConfig()
        Dim Protokoll As New Protokoll
        ' With a start date, the appointment A-100 is left out and the later A-101 is kept.
        Dim Reply As String = SyncStart(Config, #1/1/2027#, Protokoll)
        Assert.Contains("A-101", Reply)
        Assert.DoesNotContain("A-100", Reply)
        ' The log line uses the current culture's short date format, so the expected text is built
        ' the same way.
        Assert.Contains("Download - Termine ab " & #1/1/2027#.ToShortDateString, Protokoll.Log)
    End Sub

    ''' <summary>
    ''' One Add carrying pUID and one Delete of a UID the service does not know, as CmdIDs 1 and 2.
    ''' </summary>
    Private Shared Function UploadFile(pDir As String, pUID As String) As FileInfo
        Dim FileName As String = Path.Combine(pDir, "termine.xml")
        File.WriteAllText(FileName, "<SyncML xmlns=""syncTL""><SyncHdr><SessionID>P1</SessionID><MsgID>4</MsgID></SyncHdr><SyncBody>" &
            "<Add><CmdID>1</CmdID><VEvent><UID>" & pUID & "</UID><DTStart>2027-02-01T08:00:00</DTStart></VEvent></Add>" &
            "<Delete><CmdID>2</CmdID><VEvent><UID>gibt-es-nicht</UID></VEvent></Delete></SyncBody></SyncML>")
        Return New FileInfo(FileName)
    End Function

    <Fact>
    Public Sub SyncReplyArchivesUnderAFreeNameAndReportsEachCommand()
        ' An archive file with the same name already exists, so the sent file must go to
        ' termine_1.xml instead.
        Dim Config As clsConfig = NewConfig(8)
        File.WriteAllText(Path.Combine(Config.ArchiveDir, "termine.xml"), "alt")

        Dim Reply As clsESyncTL = GetSyncTLFromString(Config, SyncReply(Config, UploadFile(NewDir(), "U-1"), Nothing), Nothing)
        Assert.True(File.Exists(Path.Combine(Config.ArchiveDir, "termine_1.xml")))
        Assert.Equal(2, Reply.SyncBody.CountStatus)
        Dim Add As clsEStatus = Reply.SyncBody.CommandList.GetByIndex(0)
        Dim Delete As clsEStatus = Reply.SyncBody.CommandList.GetByIndex(1)
        ' Each status names its command and refers back by CmdRef to the CmdID it answers: 201 for
        ' the added appointment and 211 for the Delete that found nothing.
        Assert.Equal({"Add", "Delete"}, {Add.Command, Delete.Command})
        Assert.Equal({1L, 2L}, {Add.CmdRef, Delete.CmdRef})
        Assert.Equal({clsEStatus.eStatus.s201_Add, clsEStatus.eStatus.s211_NotDelete}, {Add.Data, Delete.Data})
        ' The uploaded appointment then appears in this client's next download.
        Assert.Contains("U-1", SyncStart(Config, Nothing, Nothing))
    End Sub

    <Fact>
    Public Sub SyncReplyWithoutArchiveFolderRemovesTheFile()
        Dim Config As clsConfig = NewConfig(8)
        ' With no archive folder, the sent upload file is deleted instead of moved.
        Config.ArchiveDir = ""
        Dim Upload As FileInfo = UploadFile(NewDir(), "U-2")
        SyncReply(Config, Upload, Nothing)
        Assert.False(File.Exists(Upload.FullName))
    End Sub

    <Fact>
    Public Sub OptionsLookupsAndLoginTest()
        Dim Config As New clsConfig
        ' "Praxis-A" is found as number 7 although the system name is stored in lower case; an
        ' unknown name gives -1.
        Assert.Equal(7L, ReadMandantNr(Config, "Praxis-A", URL))
        Assert.Equal(-1L, ReadMandantNr(Config, "unbekannt", URL))
        Dim Reply As String = LoginTest(Config, "praxis-a", 7, "MUELLER", Config.MD5CryptPassword("geheim"), "TL", "7_MUELLER", URL)
        Dim Status As clsEStatus = GetSyncTLFromString(Config, Reply, URL).SyncBody.CommandList.GetByIndex(0)
        Assert.Equal(clsEStatus.eStatus.s200_Success, Status.Data)
        Using Proxy As svc_TLSync = New_svc_TLSync(Config, URL)
            ' The second "/"-separated part of the returned URI is the system name.
            Assert.Equal("praxis-a", Proxy.MandantURI(7, "LorbeVik").Split("/"c)(1))
        End Using
    End Sub

    <Fact>
    Public Sub ANegativeMandantNrGivesKonfigurationFehlt()
        ' A negative number means the settings are missing, so SyncStart throws before any call to
        ' the service.
        Dim Config As clsConfig = NewConfig(-1)
        Dim Ex As TLSyncException = Assert.Throws(Of TLSyncException)(Function() SyncStart(Config, Nothing, Nothing))
        Assert.Equal("Konfiguration fehlt!", Ex.Message)
    End Sub

    <Fact>
    Public Sub AsyncProxyCallRaisesItsCompletedEvent()
        Dim Result As Long = 0
        Dim Done As New ManualResetEvent(False)
        Using Proxy As svc_TLSync = New_svc_TLSync(New clsConfig, URL)
            ' The handler may run on another thread; it stores the result and signals, and the
            ' test waits up to 10 seconds for that signal before reading Result.
            AddHandler Proxy.ReadMandantNrCompleted, Sub(sender, e)
                                                         Result = e.Result
                                                         Done.Set()
                                                     End Sub
            Proxy.ReadMandantNrAsync("praxis-b")
            Assert.True(Done.WaitOne(10000))
        End Using
        Assert.Equal(8L, Result)
    End Sub

End Class
