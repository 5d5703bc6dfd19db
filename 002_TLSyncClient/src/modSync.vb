Imports System.IO
Imports System.Reflection
Imports TLSyncClient.wsTLSync

Public Module modSync

#Region "Const"

    ''' <summary>
    ''' Text encoding passed with the schema URI when GetSyncTLFromString builds a clsESyncTL from a
    ''' string.
    ''' </summary>
    Public Const SYNC_ENCODING As String = "utf-8"
    ''' <summary>
    ''' Milliseconds: 1,000,000 ms is about 16.7 minutes.
    ''' </summary>
    Public Const SYNC_TIMEOUT As Integer = 1000000

#End Region
#Region "Verbindung"

    ReadOnly Property XMLSchemaURI(pConfig As clsConfig, Optional pWebServiceURL As String = Nothing) As String
        Get
            ' The base URL must end with "/" for the schema path to join correctly. A blank
            ' override falls back to the configured URL.
            Return NVL(pWebServiceURL, pConfig.WebServiceURL_Get) & "xml/syncTL.xsd"
        End Get
    End Property

    ''' <summary>
    ''' Wraps the XML text in a StringReader and hands it to clsESyncTL with the schema resolved by
    ''' XMLSchemaURI. It then stamps the configured SyncTarget on the result, so the returned object
    ''' always carries this client's target name.
    ''' </summary>
    Function GetSyncTLFromString(pConfig As clsConfig, ByVal pXMLString As String, pWebServiceURL As String) As clsESyncTL
        Dim myReader As New System.IO.StringReader(pXMLString)
        Dim SyncTL As New clsESyncTL(XMLSchemaURI(pConfig, pWebServiceURL), SYNC_ENCODING, myReader)
        SyncTL.SyncTargetName = pConfig.SyncTarget
        Return SyncTL
    End Function

    ''' <summary>
    ''' Each call builds a fresh proxy that the caller owns and must dispose. Every function in this
    ''' module does that in a Finally block.
    ''' </summary>
    Function New_svc_TLSync(pConfig As clsConfig, Optional pServiceURL As String = Nothing) As svc_TLSync
        ' Only Nothing selects the configured URL.
        If pServiceURL Is Nothing Then
            ' An empty string is not Nothing, so it stays empty. It then fails the EndsWith test
            ' and reaches the proxy unchanged.
            pServiceURL = pConfig.WebServiceURL_Get
        End If

        ' A URL ending in "/" is treated as a folder and gets "tlsync.asmx"; any other URL is used
        ' as given.
        If pServiceURL.EndsWith("/") Then
            pServiceURL = pServiceURL & "tlsync.asmx"
        End If

        Dim Proxy As New svc_TLSync(pServiceURL)
        ' The timeout applies to each web method call made through this proxy. SyncStart and
        ' SyncReply rely on it for long transfers.
        Proxy.Timeout = SYNC_TIMEOUT

        Return Proxy
    End Function

    ''' <summary>
    ''' Passes any failure on as it is; callers wrap it with their own message.
    ''' </summary>
    Function GetSessionCode(pConfig As clsConfig, Optional pServiceURL As String = Nothing) As Integer()
        ' The result stays Nothing if the proxy cannot be built or the call throws.
        GetSessionCode = Nothing

        Dim Proxy As svc_TLSync = Nothing

        Try
            Proxy = New_svc_TLSync(pConfig, pServiceURL)
            ' Callers read elements 0 and 1 of this array. Element 0 goes into the auth header's
            ' Code, and element 1 is the seed for EncodeMD5Password.
            GetSessionCode = Proxy.GetSessionCode
        Finally
            If Not Proxy Is Nothing Then
                Proxy.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Any exception is caught, whether it comes from building the proxy or from the remote call.
    ''' Callers therefore only ever see a number, never an error.
    ''' </summary>
    Function ReadMandantNr(pConfig As clsConfig, pVDirName As String, pServiceURL As String) As Long
        ' -1 means the lookup failed.
        ReadMandantNr = -1

        Dim Proxy As svc_TLSync = Nothing

        Try
            Proxy = New_svc_TLSync(pConfig, pServiceURL)
            ReadMandantNr = Proxy.ReadMandantNr(pVDirName)
        Catch ex As Exception
        Finally
            If Not Proxy Is Nothing Then
                Proxy.Dispose()
            End If
        End Try
    End Function


    ''' <summary>
    ''' Unlike the other calls, the login is lowercased here before it is sent.
    ''' </summary>
    Public Function LoginTest(pConfig As clsConfig, pVDirName As String, pMandantNr As Long, ByVal pLogin As String, ByVal pMD5Password As String, ByVal pSessionPrefix As String, ByVal pSyncTarget As String, pServiceURL As String) As String
        ' Returns the server's TestLogin answer as is. It stays "" only if an exception leaves
        ' before the call.
        LoginTest = ""

        Dim Proxy As svc_TLSync = Nothing

        Try
            ' This proxy is created before the session code is fetched. The code itself comes
            ' through a separate proxy inside GetSessionCode, which is disposed before this one is
            ' used.
            Proxy = New_svc_TLSync(pConfig, pServiceURL)

            ' Fetched through its own proxy; element 0 becomes the header code and element 1 is
            ' passed with the password to EncodeMD5Password.
            Dim SessionSeed() As Integer = GetSessionCode(pConfig, pServiceURL)

            Dim AH As New wsTLSync.clsSvcAuthHeader
            AH.MandantNr = pMandantNr
            AH.Login = pLogin.ToLower
            AH.Code = SessionSeed(0)
            AH.Password = pConfig.EncodeMD5Password(pMD5Password, SessionSeed(1))

            ' The header must be attached before TestLogin, because the call carries it to the
            ' server.
            Proxy.clsSvcAuthHeaderValue = AH
            LoginTest = Proxy.TestLogin(pSessionPrefix, pSyncTarget)
        Catch ex As TLSyncException
            Throw ex
        Catch ex As Exception
            Throw New TLSyncException("Fehler beim Testen der Verbindung", ex)
        Finally
            If Not Proxy Is Nothing Then
                Proxy.Dispose()
            End If
        End Try

    End Function

#End Region

#Region "Update Datei erzeugen"

    ''' <summary>
    ''' A date in pTerminStartDate selects SyncRequestWithDate; any other value selects a plain
    ''' SyncRequest. pParent may be Nothing.
    ''' </summary>
    Public Function SyncStart(pConfig As clsConfig, pTerminStartDate As Object, ByRef pParent As ifProtocoll) As String
        ' Returns the server's reply to the sync request. The caller receives it as a string.
        SyncStart = ""

        Dim Proxy As svc_TLSync = Nothing

        Try
            ' Only a negative MandantNr counts as unconfigured; 0 passes.
            If pConfig.MandantNr < 0 Then
                ' The check runs before any network call, so an unconfigured client never contacts
                ' the server.
                Throw New TLSyncException("Konfiguration fehlt!", New Exception("Bitte konfigurieren Sie das System über 'Extras > Optionen' "))
            End If

            ' The icon alternates with the work being done: Server while the session code is
            ' fetched, Client while the header is built locally, and Server again during the
            ' request itself.
            If Not pParent Is Nothing Then
                pParent.Set_ConnectIcon(ifProtocoll.eConnect.Server)
            End If

            ' No URL override here, so the configured WebServiceURL is always used, the same one
            ' as the proxy built below.
            Dim SessionSeed() As Integer = GetSessionCode(pConfig)

            If Not pParent Is Nothing Then
                pParent.Set_ConnectIcon(ifProtocoll.eConnect.Client)
            End If

            Dim AH As New wsTLSync.clsSvcAuthHeader
            AH.MandantNr = pConfig.MandantNr
            AH.Login = pConfig.User
            AH.Code = SessionSeed(0)
            AH.Password = pConfig.EncodeMD5Password(pConfig.Password, SessionSeed(1))

            Proxy = New_svc_TLSync(pConfig)
            Proxy.clsSvcAuthHeaderValue = AH


            If Not pParent Is Nothing Then
                pParent.Set_ConnectIcon(ifProtocoll.eConnect.Server)
            End If


            ' IsDate is true both for Date values and for strings that convert to a date. The
            ' original object, not the converted date, is what is passed on.
            If IsDate(pTerminStartDate) Then
                If Not pParent Is Nothing Then
                    pParent.AddLog("Download - Termine ab " & CDate(pTerminStartDate).ToShortDateString, "", clsLog.MsgType.Start)
                End If
                ' The log line is written only on this branch. The plain SyncRequest path logs
                ' nothing here.
                SyncStart = Proxy.SyncRequestWithDate(pConfig.SessionPrefix, pConfig.SyncTarget, Nothing, pTerminStartDate)
            Else
                SyncStart = Proxy.SyncRequest(pConfig.SessionPrefix, pConfig.SyncTarget)
            End If

        Catch ex As TLSyncException
            Throw ex
        Catch ex As Exception
            Throw New TLSyncException("Fehler beim Syncronisieren!", ex)
        Finally
            ' The connection icon is reset to unknown even when the call fails.
            If Not Proxy Is Nothing Then
                Proxy.Dispose()
            End If
            If Not pParent Is Nothing Then
                pParent.Set_ConnectIcon(ifProtocoll.eConnect.unknown)
            End If
        End Try
    End Function

#End Region

#Region "Senden"

    ''' <summary>
    ''' The file is read into memory, then archived or recycled before the upload, so after a failed
    ''' upload it is no longer at its original path.
    ''' </summary>
    Public Function SyncReply(pConfig As clsConfig, pFileInfo As FileInfo, ByRef pParent As ifProtocoll) As String
        ' Returns the server's reply to the upload. The local file has already been archived or
        ' recycled by the time the request is sent.
        SyncReply = ""

        Dim Proxy As svc_TLSync = Nothing

        Try
            If Not pParent Is Nothing Then
                pParent.Set_ConnectIcon(ifProtocoll.eConnect.Client)
            End If

            Dim XMLString As String
            Try
                ' Stream2String closes the stream, which releases the file before MoveTo.
                XMLString = Stream2String(pFileInfo.Open(FileMode.Open))
            Catch ex As Exception
                Throw New TLSyncException("Fehler beim Lesen der Datei '" & pFileInfo.FullName & "' !", ex)
            End Try

            ' The configuration check comes after reading but before archiving. An unconfigured
            ' client therefore leaves the upload file untouched at its original path.
            If pConfig.MandantNr < 0 Then
                Throw New TLSyncException("Konfiguration fehlt!", New Exception("Bitte konfigurieren Sie das System über 'Extras > Optionen' "))
            End If

            Dim FehlerText As String = ""
            Try
                ' An empty ArchiveDir means no archive copy is kept, and the file goes to Recycle
                ' instead.
                If pConfig.ArchiveDir <> "" Then
                    ' FehlerText is set before each step so the wrapped exception names the step
                    ' that failed.
                    FehlerText = "Die Upload-Datei kann nicht in das Ablage-Verzeichnis gespeichert werden!"
                    With clsConfig.ReturnRealDir(pConfig.ArchiveDir)
                        Dim newFile As String = .ToString & pFileInfo.Name

                        ' Finds a free name: "x.xml", then "x_1.xml", "x_2.xml" and so on.
                        Dim i As Integer = 0
                        ' Example: if "x.xml" and "x_1.xml" already exist, the loop runs twice and
                        ' settles on "x_2.xml". Existing archive files are never overwritten.
                        Do While System.IO.File.Exists(newFile)
                            i = i + 1
                            newFile = .ToString & IO.Path.GetFileNameWithoutExtension(pFileInfo.Name) & "_" & i.ToString & pFileInfo.Extension
                        Loop

                        ' FileInfo.MoveTo updates pFileInfo itself. FullName in the log entry
                        ' below therefore shows the archive path on this branch, but the original
                        ' path on the Recycle branch.
                        pFileInfo.MoveTo(newFile)
                    End With
                Else
                    FehlerText = "Die Upload-Datei kann nicht gelöscht werden."
                    Recycle(pFileInfo.FullName)
                End If
            Catch ex As Exception
                Throw New TLSyncException(FehlerText, ex)
            End Try

            If Not pParent Is Nothing Then
                pParent.Set_ConnectIcon(ifProtocoll.eConnect.Server)
            End If

            ' The session code is fetched only after the file has been moved, so a failure here or
            ' in the upload leaves the content only in the archive or recycle location.
            Dim SessionSeed() As Integer = GetSessionCode(pConfig)

            If Not pParent Is Nothing Then
                pParent.Set_ConnectIcon(ifProtocoll.eConnect.Client)
            End If

            Dim AH As New wsTLSync.clsSvcAuthHeader
            AH.MandantNr = pConfig.MandantNr
            AH.Login = pConfig.User
            AH.Code = SessionSeed(0)
            AH.Password = pConfig.EncodeMD5Password(pConfig.Password, SessionSeed(1))

            If Not pParent Is Nothing Then
                pParent.AddLog("Senden: " & pFileInfo.Name, pFileInfo.FullName, clsLog.MsgType.Information)
            End If

            Proxy = New_svc_TLSync(pConfig)
            Proxy.clsSvcAuthHeaderValue = AH
            If Not pParent Is Nothing Then
                pParent.Set_ConnectIcon(ifProtocoll.eConnect.Server)
            End If
            ' The upload sends the in-memory copy read above, not the file on disk.
            SyncReply = Proxy.SyncReply(XMLString, pConfig.SyncTarget)
        Catch ex As TLSyncException
            Throw ex
        Catch ex As Exception
            Throw New TLSyncException("Fehler beim Syncronisieren!", ex)
        Finally
            If Not Proxy Is Nothing Then
                Proxy.Dispose()
            End If
            If Not pParent Is Nothing Then
                pParent.Set_ConnectIcon(ifProtocoll.eConnect.unknown)
            End If

        End Try
    End Function
#End Region

#Region "Test"
    ''' <summary>
    ''' pParent is used without a Nothing check here, so callers must pass one.
    ''' </summary>
    Public Function SyncTest(pConfig As clsConfig, ByRef pParent As ifProtocoll) As String
        ' Returns the server's TestLogin answer for the configured session prefix and target.
        SyncTest = ""

        Dim Proxy As svc_TLSync = Nothing

#Disable Warning BC42016
        Try
            pParent.Set_ConnectIcon(ifProtocoll.eConnect.Client)
            If pConfig.MandantNr < 0 Then
                Throw New TLSyncException("Konfiguration fehlt!", New Exception("Bitte konfigurieren Sie das System über 'Extras > Optionen' "))
            End If

            pParent.AddLog("Verbindung wird getestet ...", "", clsLog.MsgType.Information)
            pParent.Set_ConnectIcon(ifProtocoll.eConnect.Server)
#Enable Warning BC42016
            Dim SessionSeed() As Integer = GetSessionCode(pConfig)
            pParent.Set_ConnectIcon(ifProtocoll.eConnect.Client)

            Dim AH As New wsTLSync.clsSvcAuthHeader
            AH.MandantNr = pConfig.MandantNr
            AH.Login = pConfig.User
            AH.Code = SessionSeed(0)
            ' Unlike LoginTest, the configured user name is sent as stored, without lowercasing,
            ' and the URL always comes from the configuration.
            AH.Password = pConfig.EncodeMD5Password(pConfig.Password, SessionSeed(1))

            Proxy = New_svc_TLSync(pConfig)

            Proxy.clsSvcAuthHeaderValue = AH
            pParent.Set_ConnectIcon(ifProtocoll.eConnect.Server)
            SyncTest = Proxy.TestLogin(pConfig.SessionPrefix, pConfig.SyncTarget)

        Catch ex As TLSyncException
            Throw ex
        Catch ex As Exception
            ' Non-TLSync failures get only the generic message "Fehler!". The inner exception
            ' holds the details.
            Throw New TLSyncException("Fehler!", ex)
        Finally
            If Not Proxy Is Nothing Then
                Proxy.Dispose()
            End If
            pParent.Set_ConnectIcon(ifProtocoll.eConnect.unknown)
        End Try
    End Function

    ''' <summary>
    ''' Like SyncTest, this calls pParent directly in the Try and the Finally blocks, so callers
    ''' must pass a non-Nothing pParent.
    ''' </summary>
    Public Function SyncLastSessionId(pConfig As clsConfig, ByRef pParent As ifProtocoll) As String
        SyncLastSessionId = ""

        Dim Proxy As svc_TLSync = Nothing

        Try
            pParent.Set_ConnectIcon(ifProtocoll.eConnect.Client)
            If pConfig.MandantNr < 0 Then
                Throw New TLSyncException("Konfiguration fehlt!", New Exception("Bitte konfigurieren Sie das System über 'Extras > Optionen' "))
            End If

            ' This call sends no auth header, only MandantNr and SyncTarget.
            Proxy = New_svc_TLSync(pConfig)
            pParent.Set_ConnectIcon(ifProtocoll.eConnect.Server)
            ' No session code is fetched and no password is sent. The server sees only MandantNr
            ' and SyncTarget.
            SyncLastSessionId = Proxy.LastSessionId(pConfig.MandantNr, pConfig.SyncTarget)

        Catch ex As TLSyncException
            Throw ex
        Catch ex As Exception
            ' Wrapped the same way as in SyncTest. The icon is reset to unknown in Finally whether
            ' or not the call succeeds.
            Throw New TLSyncException("Fehler!", ex)
        Finally
            If Not Proxy Is Nothing Then
                Proxy.Dispose()
            End If
            pParent.Set_ConnectIcon(ifProtocoll.eConnect.unknown)
        End Try

    End Function
#End Region

End Module
