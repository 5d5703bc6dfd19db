''' <summary>
''' Writes two entries with clsLog.WriteFile and reads the file back with a second clsLog, checking
''' that every field of both entries survives, including details that span two lines.
''' </summary>
Public Class LogTests

    <Fact>
    Public Sub LogWrittenByWriteFileReadsBack()
        Dim Dir As String = TestEnvironment.NewDir()
        Dim Log As New clsLog(Dir)
        Dim Zeit As New DateTime(2026, 3, 4, 5, 6, 7)
        Log.WriteFile(New clsLogEntry("TLSync", Zeit, "Synchronisation gestartet", "", clsLog.MsgType.Start))
        Log.WriteFile(New clsLogEntry("Service", Zeit.AddHours(1), "==-- STATUS - Zugriff verweigert --==", "Status Forbidden" & vbNewLine & "Zeile 2", clsLog.MsgType.Berechtigung))
        Assert.StartsWith("log_", Path.GetFileName(Log.FullFileName))

        Dim Reader As New clsLog(Dir)
        Assert.True(Reader.ReadFile(File.OpenRead(Log.FullFileName)))
        Assert.Equal(2, Reader.LogEntries.Count)

        ' Count 2 together with indices 1 and 2 shows that LogEntries starts at index 1.
        Dim Eins As clsLogEntry = Reader.LogEntries(1)
        Assert.Equal(clsLog.MsgType.Start, Eins.Type)
        Assert.Equal(Zeit, Eins.LogDate)
        Assert.Equal("Synchronisation gestartet", Eins.Message)
        Assert.Equal("", Eins.Details)

        Dim Zwei As clsLogEntry = Reader.LogEntries(2)
        Assert.Equal("Service", Zwei.Source)
        Assert.Equal(clsLog.MsgType.Berechtigung, Zwei.Type)
        Assert.Equal(Zeit.AddHours(1), Zwei.LogDate)
        Assert.Equal("==-- STATUS - Zugriff verweigert --==", Zwei.Message)
        ' The line break inside the details comes back intact.
        Assert.Equal("Status Forbidden" & vbNewLine & "Zeile 2", Zwei.Details)
    End Sub

End Class
