Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Security.AccessControl
Imports System.Reflection
Imports TLSyncClient.wsTLSync

''' <summary>
''' Shared helpers that load and save the client configuration as config.xml, write error messages
''' to the Windows event log and test values for emptiness. readConfig deserializes the file and, if
''' the file exists, may ask the web service for the virtual directory name and persist it through
''' saveConfig. isLeer builds on isEmpty, and NVL and Concatenate build on isLeer.
''' </summary>
Public Module modFunction

    Friend ReadOnly Property configPath() As String
        Get
            ' Ends in a backslash, so callers append "config.xml" directly.
            Return Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Lorbevik\TLSync\"
        End Get
    End Property


    Public Sub addEventLog(pMessage As String, pTyp As EventLogEntryType)
        ' Only Error entries reach the event log, so the Information calls in readConfig write
        ' nothing.
        If pTyp = EventLogEntryType.Error Then
            If Not System.Diagnostics.EventLog.SourceExists("TLSync") Then
                System.Diagnostics.EventLog.CreateEventSource("TLSync", "Application")
            End If
            System.Diagnostics.EventLog.WriteEntry("TLSync", pMessage, pTyp)
        End If
    End Sub


    Public Function readConfig() As clsConfig
        Dim myConfig As clsConfig = Nothing
        Dim Reader As XmlReader = Nothing
        Dim NoConfig As Boolean = True
        Try

            ' A default config is returned when the file is missing; NoConfig then skips the web
            ' service step below.
            myConfig = New clsConfig

            If (File.Exists(configPath & "config.xml")) Then
                NoConfig = False
                Dim mySerializer As New XmlSerializer(myConfig.GetType)
                Reader = New XmlTextReader(New System.IO.FileStream(configPath & "config.xml", FileMode.Open, FileAccess.Read, FileShare.Read))
                ' The deserialized object replaces the default instance entirely.
                myConfig = mySerializer.Deserialize(Reader)
                Reader.Close()
                addEventLog(configPath & "config.xml gelesen", EventLogEntryType.Information)
            Else
                addEventLog(configPath & "config.xml nicht vorhanden", EventLogEntryType.Information)
            End If

        Catch ex As Exception
            ' Any open or parse failure reaches the caller wrapped in TLSyncException.
            Throw New TLSyncException("Fehler beim Lesen der Config.ini", ex)
        Finally
            If Not Reader Is Nothing Then
                Reader.Dispose()
            End If
        End Try


        If Not NoConfig Then
            Dim Proxy As svc_TLSync = Nothing

            Try
                With myConfig
                    addEventLog("MandantNr: " & .MandantNr.ToString, EventLogEntryType.Information)

                    ' The service is asked only when no virtual directory is stored and a client
                    ' number above zero is set.
                    If isLeer(.VDirName) And .MandantNr > 0 Then
                        Dim URL As String = "https://www.lorbevik.example/webservices/tlsync200/TLSync.asmx"
                        Proxy = New_svc_TLSync(myConfig, URL)

                        Dim MandantNr = .MandantNr
                        Dim VDirName As String = Proxy.MandantURI(MandantNr, "LorbeVik")

                        If Not isLeer(VDirName) Then
                            ' Takes the part after the first slash; a reply of "x/abc/y" yields
                            ' "abc". A reply without a slash throws, which the Catch below logs.
                            .VDirName = VDirName.Split("/".ToCharArray())(1)
                            .MandantNr = MandantNr
                            ' Saved so later starts find VDirName set and skip the service call.
                            saveConfig(myConfig)
                        End If
                    End If

                    ' Service mode falls back to manual when the service is unavailable; this
                    ' change is returned but not saved here.
                    If .runAs = clsConfig.eRunAs.asService And Not .serviceAvailable Then
                        .runAs = clsConfig.eRunAs.manuell
                    End If

                End With
            Catch ex As Exception
                ' Failures in this step are only logged, so the config read from disk is still
                ' returned.
                addEventLog(ex.ToString, EventLogEntryType.Error)
            Finally
                If Not Proxy Is Nothing Then
                    Proxy.Dispose()
                End If
            End Try
        End If

        Return myConfig

    End Function

    Public Sub saveConfig(pConfig As clsConfig)
        Dim Writer As XmlWriter = Nothing

        Try
            Dim mySerializer As New XmlSerializer(pConfig.GetType)

            ' Overwrites config.xml in UTF-8; a missing directory makes this throw, which is
            ' logged and rethrown.
            Writer = New XmlTextWriter(configPath & "config.xml", New System.Text.UTF8Encoding())
            mySerializer.Serialize(Writer, pConfig)
            Writer.Close()
        Catch ex As Exception
            addEventLog(ex.ToString, EventLogEntryType.Error)
            Throw ex
        Finally
            If Not Writer Is Nothing Then
                Writer.Dispose()
            End If
        End Try
    End Sub



    Public Sub LogError(pMethodBase As MethodBase, pMessage As String, pExc As Exception, pTyp As EventLogEntryType)
        ' The message is written only when pTyp is Error, since addEventLog drops the rest.
        addEventLog(pMethodBase.Name & ": " & pMessage & vbNewLine & vbNewLine & pExc.ToString, pTyp)
    End Sub

    ''' <summary>
    ''' Sends the file to the recycle bin.
    ''' </summary>
    Public Sub Recycle(pFileName As String)
        ' A dialog appears only if the delete fails.
        FileIO.FileSystem.DeleteFile(pFileName, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
    End Sub

    ''' <summary>
    ''' Swaps only Nothing and DBNull; NVL also swaps blank strings and zero.
    ''' </summary>
    Public Function NVL_Empty(ByVal pValue As Object, pDefault As Object) As Object
        If isEmpty(pValue) Then
            Return pDefault
        Else
            Return pValue
        End If
    End Function
    Public Function NVL(ByVal pValue As Object, pDefault As Object) As Object
        If isLeer(pValue) Then
            Return pDefault
        Else
            Return pValue
        End If
    End Function

    Public Function isEmpty(pValue As Object) As Boolean
        Return pValue Is Nothing OrElse pValue Is DBNull.Value
    End Function

    Public Function isLeer(pValue As Object) As Boolean
        Dim Leer As Boolean = isEmpty(pValue)

        If Not Leer Then
            If TypeOf (pValue) Is String Then
                ' Whitespace-only strings count as empty: "  " gives True, while "0" gives False.
                Leer = (pValue.Trim = String.Empty)
            ElseIf TypeOf (pValue) Is DateTime Then
                ' IsDate is true for every DateTime value, MinValue included, so a DateTime is
                ' never empty.
                Leer = Not IsDate(pValue)
            Else
                ' Any other value is compared with 0 through late binding, so 0 and False both
                ' count as empty.
                Leer = (pValue = 0)
            End If

        End If

        Return Leer
    End Function

    Public Function Concatenate(pValue1 As String, pValue2 As String, pSep As String) As String
        ' Examples with "-": ("a","b") gives "a-b", ("","b") gives "b", and ("a"," ") gives "a",
        ' because the separator is added only when both sides are non-blank.
        Concatenate = NVL(pValue1, "")

        If Not (isLeer(Concatenate) OrElse isLeer(pValue2)) Then
            Concatenate = Concatenate & pSep
        End If

        If Not isLeer(pValue2) Then
            Concatenate = Concatenate & pValue2
        End If
    End Function


    Public Function Stream2String(pStream As IO.Stream) As String
        If pStream Is Nothing Then
            Return ""
        End If

        Dim sx As System.Text.StringBuilder = New System.Text.StringBuilder
        sx.Length = 0

        Dim ReadFile As New StreamReader(pStream)
        ' Seeks to the start so the whole stream is read wherever its position was; the stream
        ' must support seeking.
        ReadFile.BaseStream.Seek(0, SeekOrigin.Begin)

        While ReadFile.Peek > -1
            ' Every line is ended with CRLF, so line endings are normalized and a final CRLF is
            ' added even if the stream lacked one.
            sx.Append(ReadFile.ReadLine & vbCrLf)
        End While

        ' Closing the reader also closes pStream, so the caller cannot reuse it.
        ReadFile.Close()

        Return sx.ToString
    End Function

End Module
