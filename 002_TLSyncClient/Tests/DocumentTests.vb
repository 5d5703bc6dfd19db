''' <summary>
''' Builds clsESyncTL documents in code and from XML text, checking the header values, how commands
''' are read, and the file name and content written by SaveFile. Both constructors take the schema
''' path and an encoding; the third argument is either a session ID for a new document or a reader
''' for existing XML.
''' </summary>
Public Class DocumentTests

    ''' <summary>
    ''' The schema is expected next to the test binaries.
    ''' </summary>
    Private ReadOnly Schema As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "syncTL.xsd")

    <Fact>
    Public Sub DocumentBuiltInCodeSerializesAndReadsBack()
        Dim Doc As New clsESyncTL(Schema, "utf-8", "S42")
        Doc.Trace = False
        Doc.SyncHdr.MsgID = 3
        Doc.SyncHdr.Target.LocURI = "7_MUELLER"
        Doc.SyncHdr.Source.LocName = "Lorbevik"

        Dim Xml As String = Doc.ToXMLString()
        Assert.Contains("<SessionID>S42</SessionID>", Xml)

        Dim Back As New clsESyncTL(Schema, "utf-8", New StringReader(Xml))
        Assert.Equal("S42", Back.SyncHdr.SessionID)
        Assert.Equal(3L, Back.SyncHdr.MsgID)
        Assert.Equal("7_MUELLER", Back.SyncHdr.Target.LocURI)
        Assert.Equal("Lorbevik", Back.SyncHdr.Source.LocName)
    End Sub

    <Fact>
    Public Sub DocumentReadsCommandsAndSavesUnderOwnNames()
        Dim Xml As String = "<?xml version=""1.0""?><SyncML xmlns=""x""><SyncHdr><SessionID>T1</SessionID><MsgID>1</MsgID><Target><LocURI>7_A</LocURI></Target></SyncHdr>" &
            "<SyncBody><Status><CmdID>1</CmdID><CmdRef>4</CmdRef><Cmd>Add</Cmd><Data>403</Data><Text>nein</Text></Status><Alert><CmdID>2</CmdID></Alert>" &
            "<Add><CmdID>3</CmdID><VEvent><UID>u1</UID><Calendar><Name>Dr. A</Name></Calendar><Customer><Name>Meier</Name></Customer></VEvent></Add></SyncBody></SyncML>"
        Dim Doc As New clsESyncTL(Schema, "utf-8", New StringReader(Xml))

        ' The command list holds only the Status and the Alert; the Add is counted separately by
        ' CountAdd.
        Assert.Equal(2, Doc.SyncBody.CommandList.Count)
        Assert.Equal(1, Doc.SyncBody.CountAdd)
        Dim Status As clsEStatus = Doc.SyncBody.CommandList.GetByIndex(0)
        Assert.Equal(clsEStatus.eStatus.e403_Forbidden, Status.Data)
        Assert.Equal("Forbidden", Status.DataBez)
        Assert.Equal(4L, Status.CmdRef)
        Assert.IsType(Of clsEAlert)(Doc.SyncBody.CommandList.GetByIndex(1))

        Dim Dir As String = TestEnvironment.NewDir()
        ' SaveFile returns the written path, whose name is SessionID_MsgID.xml, here T1_1.xml, and
        ' which keeps the nested appointment elements.
        Dim Saved As String = File.ReadAllText(Doc.SaveFile(Dir))
        Assert.True(File.Exists(Path.Combine(Dir, "T1_1.xml")))
        Assert.Contains("<VEvent>", Saved)
        Assert.Contains("<Calendar>", Saved)
        Assert.Contains("<Name>Meier</Name>", Saved)
    End Sub

End Class
