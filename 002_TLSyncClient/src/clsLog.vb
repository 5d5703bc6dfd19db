Imports System.IO

''' <summary>
''' Writes one line per entry to a daily log file and parses log streams back into clsLogEntry
''' objects.
''' </summary>
Public Class clsLog

    Private _FileDir As String
    Private _FullFileName As String

    Sub New(pLogFileDir As String)
        _FileDir = pLogFileDir
    End Sub

    ReadOnly Property FileName() As String
        Get
            ' One file per calendar day: "log_" plus the date as yyyyMMdd plus ".txt".
            Return "log_" & Format(Today, "yyyyMMdd") & ".txt"
        End Get
    End Property
    ReadOnly Property FullFileName() As String
        Get
            Try
                ' The path is built once and cached, so an instance keeps writing to the file of
                ' the day it first resolved, even after midnight.
                If isLeer(_FullFileName) Then
                    _FullFileName = clsConfig.ReturnRealDir(_FileDir) & FileName
                End If
            Catch ex As Exception
                ' Failure leaves the cache empty, so the next access tries again.
                _FullFileName = ""
            End Try

            Return _FullFileName
        End Get
    End Property

    Public Enum MsgType As Short
        Start = 0
        Ende = 1
        Information = 2
        Warnung = 3
        Fehler = 4
        Berechtigung = 5
        Frage = 6
    End Enum

    Public Sub WriteFile(pEntry As clsLogEntry)
        ' OpenOrCreate plus the seek to the end appends; existing entries are never truncated.
        Dim File As New FileStream(FullFileName, FileMode.OpenOrCreate, FileAccess.ReadWrite)
        Dim LogFile As New StreamWriter(File)

        LogFile.BaseStream.Seek(0, SeekOrigin.End)

        LogFile.Write(pEntry.Source.ToString & " " & pEntry.LogDate.ToShortDateString & " " & pEntry.LogDate.ToLongTimeString & " " & pEntry.Type.ToString & " - " & pEntry.Message.Replace(vbNewLine, " "))

        ' Details are written only when non-blank; their line breaks become "/n" so the entry
        ' stays on one line.
        If Not isLeer(pEntry.Details.Replace(vbNewLine, "").Trim) Then
            LogFile.Write(": " & pEntry.Details.Replace(vbNewLine, "/n"))
        End If
        LogFile.Write(vbNewLine)

        LogFile.Flush()
        LogFile.Close()
    End Sub

    Private _LogEntries As Collection

    Public Function ReadFile(pStream As Stream) As Boolean
        Dim LogFile As New StreamReader(pStream)

        LogFile.BaseStream.Seek(0, SeekOrigin.Begin)
        _LogEntries = New Collection

        Dim ZeilenNr As Long = 0
        Dim Zeile As String
        Dim Teile As Object
        Dim Entry As clsLogEntry = Nothing

        While LogFile.Peek > -1
            Zeile = LogFile.ReadLine
            ZeilenNr = ZeilenNr + 1

            ' Expects blocks of header, message, details and a blank line. Extra detail lines step
            ' the counter back, so a block still ends at the next blank line.
            Select Case ZeilenNr Mod 4
                Case 1
                    Entry = New clsLogEntry
                    Teile = Zeile.Split(" "c)

                    If UBound(Teile) <= 0 Then
                        Continue While
                    End If

                    ' The first token is the type, the second and third are date and time.
                    Entry.Type = Teile(0)
                    Entry.LogDate = DateTime.Parse(Teile(1) & " " & Teile(2))

                Case 2
                    Entry.Message = Zeile
                Case 3
                    Entry.Details = Entry.Details & vbNewLine & Zeile.Replace("/n", vbNewLine)
                Case 0
                    If Zeile.Length > 0 Then
                        Entry.Details = Entry.Details & vbNewLine & Zeile.Replace("/n", vbNewLine)
                        ZeilenNr = ZeilenNr - 1
                    Else
                        _LogEntries.Add(Entry)
                    End If
            End Select
        End While

        ' Closing the reader also closes the stream passed in.
        LogFile.Close()

        Return True
    End Function

    ReadOnly Property LogEntries() As Collection
        Get
            Return _LogEntries
        End Get
    End Property


End Class
