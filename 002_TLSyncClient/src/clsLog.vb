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
        Debug = 7
    End Enum

    Public Sub WriteFile(pEntry As clsLogEntry)
        ' OpenOrCreate plus the seek to the end appends; existing entries are never truncated.
        Using File As New FileStream(FullFileName, FileMode.OpenOrCreate, FileAccess.ReadWrite)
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
        End Using
    End Sub

    Private _LogEntries As Collection

    ''' <summary>
    ''' Reads the lines that WriteFile writes, one entry a line: "Source date time Type - Message:
    ''' Details". The type is read by its name, and "/n" in the details becomes a line break again.
    ''' The details start at the first ": " after the message's start.
    ''' </summary>
    Public Function ReadFile(pStream As Stream) As Boolean
        Dim LogFile As New StreamReader(pStream)

        LogFile.BaseStream.Seek(0, SeekOrigin.Begin)
        _LogEntries = New Collection

        Dim Zeile As String
        Dim Teile() As String
        Dim Entry As clsLogEntry = Nothing

        While LogFile.Peek > -1
            Zeile = LogFile.ReadLine

            ' The header before " - " holds source, date, time and type; a line without it is
            ' skipped.
            Dim Trenner As Integer = Zeile.IndexOf(" - ")
            If Trenner < 0 Then
                Continue While
            End If
            Teile = Zeile.Substring(0, Trenner).Split(" "c)

            If UBound(Teile) < 3 Then
                Continue While
            End If

            ' The first token is the source and the last the type; date and time lie between.
            Entry = New clsLogEntry
            Entry.Source = Teile(0)
            Entry.Type = [Enum].Parse(GetType(MsgType), Teile(UBound(Teile)))
            Entry.LogDate = DateTime.Parse(String.Join(" ", Teile, 1, UBound(Teile) - 1))

            Dim Text As String = Zeile.Substring(Trenner + 3)
            Dim Details As Integer = Text.IndexOf(": ")
            If Details < 0 Then
                Entry.Message = Text
            Else
                Entry.Message = Text.Substring(0, Details)
                Entry.Details = Text.Substring(Details + 2).Replace("/n", vbNewLine)
            End If
            _LogEntries.Add(Entry)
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
