' Main window of a sync client: it reads the configuration, sends sync requests through
' TLSyncClient.modSync and records each logged event both in a log file and in the lvLog list.
' RunSync is the shared path for manual download, manual upload and the auto-run timer; it parses
' the server reply into a clsESyncTL, logs the first status entry and saves the reply to the
' download directory. Two timers share the background work: tFWatcher refreshes the upload list
' and service button while auto-run is off, and tAutoRun uploads files while it is on, with
' Switch_AutoRun switching between them. Config and LogFile are created on first use and then
' cached. Option Compare Text makes string "=" comparisons, such as the "-autorun" check and the
' "running" tag test, case-insensitive.
Option Compare Text
Imports TLSyncClient

Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements TLSyncClient.ifProtocoll

    Private _AutoRun As Boolean

    Private Property AutoRun() As Boolean
        Get
            Return _AutoRun
        End Get
        Set(ByVal value As Boolean)
            _AutoRun = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.AutoRun = False

    End Sub

    ''' <summary>
    ''' Icons are embedded resources looked up in the namespace of this form's type, named by the
    ''' numeric value of pConn. For unknown, the status bar gets "connect0.ico" and the tray keeps
    ''' the unnumbered "notify.ico". Any other state N loads "connectN.ico" and "notifyN.ico", so
    ''' each enum value needs both resources or the Icon constructor throws.
    ''' </summary>
    Public Sub Set_ConnectIcon(ByVal pConn As TLSyncClient.ifProtocoll.eConnect) Implements TLSyncClient.ifProtocoll.Set_ConnectIcon
        'DB Status anzeigen
        Dim pFname As String = "connect"
        Dim nFname As String = "notify"
        If pConn = TLSyncClient.ifProtocoll.eConnect.unknown Then
            pFname &= "0"
        Else
            pFname &= Val(pConn).ToString
            nFname &= Val(pConn).ToString
        End If
        Me.sbpDB.Icon = New Icon(Me.GetType, pFname & ".ico")
        Me.NotifyIcon1.Icon = New Icon(Me.GetType, nFname & ".ico")
    End Sub

    ''' <summary>
    ''' Set at the end of Load so that Resize events raised while the form is still being built do
    ''' not change the taskbar setting.
    ''' </summary>
    Private bLoaded As Boolean
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.NotifyIcon1.Visible = False
        Me.WindowState = FormWindowState.Normal
        Dim args() = Environment.GetCommandLineArgs
        Dim bAutoStart As Boolean = False
        With Me.lvLog
            .Clear()
            .View = View.Details
            .LabelEdit = False
            ' The Datum and Details columns start with width 0, so they are hidden; Details still
            ' holds the text shown on double-click, and opening a log file widens Datum.
            .Columns.Add("Typ", 80, HorizontalAlignment.Left)
            .Columns.Add("Datum", 0, HorizontalAlignment.Left)
            .Columns.Add("Uhrzeit", 60, HorizontalAlignment.Left)
            .Columns.Add("Meldung", 300, HorizontalAlignment.Left)
            .Columns.Add("Details", 0, HorizontalAlignment.Left)
            .HeaderStyle = ColumnHeaderStyle.Clickable
            .FullRowSelect = True
        End With
        addEventLog("Read Config ... ", EventLogEntryType.Information)
        Dim bConfigError As Boolean = False
        Try
            ' A missing or non-positive MandantNr, or a VDirName that isLeer reports, counts as
            ' incomplete; if reading Config throws, the configuration is also treated as broken
            ' and the options dialog is shown.
            bConfigError = Me.Config.MandantNr <= 0 OrElse isLeer(Me.Config.VDirName)
        Catch ex As Exception
            addEventLog("Fehler " & ex.ToString, EventLogEntryType.Information)
            bConfigError = True
        End Try
        Try
            If bConfigError Then
                Dim oOpt As New frmOptions(Me)
                oOpt.ShowDialog()
            End If
            ' Must run before the auto-run check: refresh_btnService, called from here, hides
            ' btnAutoRun when a service is available, and in that case the "-autorun" argument is
            ' ignored.
            ShowConfigSettings()
            If Me.btnAutoRun.Visible Then
                For i As Short = 0 To UBound(args)
                    bAutoStart = bAutoStart Or (args(i).ToLower = "-autorun")
                Next
            End If
            Me.DateTimePicker1.Format = DateTimePickerFormat.Custom
            Me.DateTimePicker1.CustomFormat = "dd.MM.yyyy"
            Me.DateTimePicker1.Value = Today
            FillUploadListBox()
            AddLog("Konfiguration gelesen", "", TLSyncClient.clsLog.MsgType.Information)
        Catch ex As Exception
            AddLog(ex.Message, ex.ToString, TLSyncClient.clsLog.MsgType.Fehler)
        End Try
        Me.Refresh()
        ' Nothing runs in the background without a valid MandantNr. With "-autorun",
        ' Switch_AutoRun first tests the connection, and the form only goes to the tray if that
        ' test passed; otherwise the file watcher polls every 5 seconds.
        If Me.Config.MandantNr > 0 Then
            If bAutoStart Then
                Switch_AutoRun()
                If AutoRun Then
                    Me.WindowState = FormWindowState.Minimized
                    Me.ShowInTaskbar = False
                End If
            Else
                Me.tFWatcher.Interval = 5000
                Me.tFWatcher.Start()
            End If
        End If
        bLoaded = True
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If bLoaded Then
            ' Not binds tighter than Or, so the window leaves the taskbar only when the tray icon
            ' is visible and the window is minimized.
            Me.ShowInTaskbar = Not Me.NotifyIcon1.Visible Or Me.WindowState <> FormWindowState.Minimized
        End If
    End Sub

    Private Sub frmMain_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Both timers are stopped so that no tick runs against a closed form, and disposing the
        ' tray icon removes it from the notification area at once.
        Me.tAutoRun.Enabled = False
        Me.tFWatcher.Enabled = False
        Me.NotifyIcon1.Dispose()
    End Sub

#Region " Menu Start und Beenden "

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
#End Region

#Region " Config Eigenschaft "
    ''' <summary>
    ''' The first access calls readConfig and caches the result, so later changes only show after
    ''' the cached object itself is updated.
    ''' </summary>
    Friend ReadOnly Property Config() As TLSyncClient.clsConfig
        Get
            If _oConfig Is Nothing Then
                _oConfig = readConfig()
            End If
            Return Me._oConfig
        End Get
    End Property
    Private _oConfig As TLSyncClient.clsConfig
    ''' <summary>
    ''' Created on first use from Config.LogFileDir, so it depends on Config having been read.
    ''' </summary>
    Private ReadOnly Property LogFile() As TLSyncClient.clsLog
        Get
            If Me._LogFile Is Nothing Then
                Me._LogFile = New TLSyncClient.clsLog(Config.LogFileDir)
            End If
            Return Me._LogFile
        End Get
    End Property
    Private _LogFile As TLSyncClient.clsLog

#End Region

    Private Sub ShowConfigSettings()
        Me.sbpDate.Text = Today.ToShortDateString
        ' Resets the status bar to the unknown connection state; refresh_btnService also decides
        ' whether btnAutoRun or btnService is visible.
        Me.Set_ConnectIcon(TLSyncClient.ifProtocoll.eConnect.unknown)
        Me.sbpStatus.Text = ""
        Me.lblMandantNr.Text = Config.MandantNr.ToString
        Me.lblSyncTarget.Text = Config.SyncTarget
        Me.lblProtokoll.Text = LogFile.FileName
        Me.refresh_btnService()
    End Sub

#Region " NotifyIcon "
    Private Sub notifyIcon1_DoubleClick(ByVal Sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon1.DoubleClick
        If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal
        Me.Activate()
    End Sub
#End Region

#Region " Do Offline "

    ''' <summary>
    ''' The download is passed the picked date as pExtra, while btnRun passes Nothing; RunSync
    ''' forwards either value unchanged to SyncStart.
    ''' </summary>
    Private Sub btnTerminRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTerminRun.Click
        Me.RunSync(False, Me.DateTimePicker1.Value)
    End Sub

    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        Me.RunSync(False, Nothing)
    End Sub
#End Region

#Region " Do XML "
    Private Sub btnOpenUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenUpload.Click
        Try
            Dim openFileDialog1 As New OpenFileDialog()

            ' ReturnRealDir turns the configured upload directory into the folder the dialog opens
            ' in. FilterIndex 2 preselects "All files", not the xml filter.
            openFileDialog1.InitialDirectory = TLSyncClient.clsConfig.ReturnRealDir(Me.Config.UploadDir)
            openFileDialog1.Filter = "xml files (*.xml)|*.xml|All files (*.*)|*.*"
            openFileDialog1.FilterIndex = 2
            openFileDialog1.RestoreDirectory = True

            If openFileDialog1.ShowDialog() = DialogResult.OK Then
                Me.tbXMLUpload.Text = openFileDialog1.FileName
                Using myStream As System.IO.Stream = openFileDialog1.OpenFile()
                    If Not (myStream Is Nothing) Then
                        ' The parsed document is not kept; building it only checks that the file
                        ' loads against the schema, and any exception it raises is logged below.
                        Dim doc As New TLSyncClient.clsESyncTL(TLSyncClient.modSync.XMLSchemaURI(Me.Config, Nothing), "utf-8", myStream)
                    End If
                End Using
            End If
        Catch Ex As Exception
            AddLog(Ex.Message, Ex.ToString, TLSyncClient.clsLog.MsgType.Fehler)
        End Try
    End Sub

    Private Sub btnUploadRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUploadRun.Click
        Dim pFile As New IO.FileInfo(Me.tbXMLUpload.Text)

        Try
            ' Only a file that exists is passed to RunSync, as a FileInfo, which SyncReply gets as
            ' pExtra.
            If pFile.Exists Then
                Me.RunSync(True, pFile)
            Else
                Me.AddLog("Datei '" & pFile.Name & "' nicht gefunden!", pFile.FullName, TLSyncClient.clsLog.MsgType.Fehler)
            End If
        Catch ex As Exception
            Me.AddLog("Fehler beim Lesen der Datei '" & pFile.Name & "'!", pFile.FullName, TLSyncClient.clsLog.MsgType.Fehler)
        End Try
    End Sub

    ''' <summary>
    ''' pUpload selects SyncReply, which gets a FileInfo, or SyncStart, which gets a date or
    ''' Nothing. The reply string is always parsed and, unless a status entry blocks it, saved to
    ''' the download directory. The Finally block logs the end and resets the icon and cursor
    ''' whether the sync succeeded or threw.
    ''' </summary>
    Private Sub RunSync(ByVal pUpload As Boolean, ByVal pExtra As Object)
        Try
            Me.Cursor = Cursors.WaitCursor
            Me.Set_ConnectIcon(TLSyncClient.ifProtocoll.eConnect.online)
            Me.AddLog("Synchronisation gestartet", "", TLSyncClient.clsLog.MsgType.Start)
            Dim pReply As String
            If pUpload Then
                pReply = TLSyncClient.modSync.SyncReply(Me.Config, pExtra, Me)
            Else
                pReply = TLSyncClient.modSync.SyncStart(Me.Config, pExtra, Me)
            End If
            Dim pSyncTL As TLSyncClient.clsESyncTL = TLSyncClient.modSync.GetSyncTLFromString(Me.Config, pReply, Nothing)
            Dim bSave As Boolean = True
            ' Only replies with MsgID 0 are checked for a status; any other reply is saved without
            ' checking.
            If pSyncTL.SyncHdr.MsgID = 0 Then
                If pSyncTL.SyncBody.CommandList.Count > 0 Then
                    Dim eItem As DictionaryEntry
                    ' Only the first clsEStatus entry is logged and ends the loop; later entries
                    ' are not examined.
                    For Each eItem In pSyncTL.SyncBody.CommandList
                        If TypeOf eItem.Value Is TLSyncClient.clsEStatus Then
                            Dim pStatus As TLSyncClient.clsEStatus = eItem.Value
                            Dim pStatusText As String
                            Dim pStatusType As TLSyncClient.clsLog.MsgType = TLSyncClient.clsLog.MsgType.Information
                            ' 403 must be checked before "Is < 500". For example, 404 falls to the
                            ' third case and is logged as Fehler, while 403 is logged as
                            ' Berechtigung.
                            Select Case pStatus.Data
                                Case Is < 400
                                    pStatusType = TLSyncClient.clsLog.MsgType.Information
                                    pStatusText = "==-- STATUS - Information --=="
                                Case 403
                                    pStatusType = TLSyncClient.clsLog.MsgType.Berechtigung
                                    pStatusText = "==-- STATUS - Zugriff verweigert --=="
                                Case Is < 500
                                    pStatusType = TLSyncClient.clsLog.MsgType.Fehler
                                    pStatusText = "==-- STATUS - Fehler --=="
                                Case Else
                                    pStatusType = TLSyncClient.clsLog.MsgType.Fehler
                                    pStatusText = "==-- STATUS - Server Fehler --=="
                            End Select
                            Me.AddLog(pStatusText, "Status " & pStatus.DataBez & vbNewLine & vbNewLine & pStatus.Text, pStatusType)
                            bSave = False
                            Exit For
                        End If
                    Next eItem
                    ' A reply that holds only a status is not saved, but one with further commands
                    ' is. Example: a single 404 status gives Count 1, so bSave stays False; a
                    ' status plus two commands gives Count 3, so the file is saved anyway.
                    bSave = bSave Or pSyncTL.SyncBody.CommandList.Count > 1
                Else
                    ' An empty command list leaves bSave True, so the unexplained reply is still
                    ' written to disk after this error entry.
                    Me.AddLog("==-- Unknown Error --==", pReply, TLSyncClient.clsLog.MsgType.Fehler)
                End If
            End If
            If bSave Then
                Dim pFile As String = pSyncTL.SaveFile(TLSyncClient.clsConfig.ReturnRealDir(Me.Config.DownloadDir))
                Dim SaveFileInfo As New IO.FileInfo(pFile)
                Me.AddLog("Empfangen: " & SaveFileInfo.Name, SaveFileInfo.FullName & " gespeichert", TLSyncClient.clsLog.MsgType.Information)
            End If
        Catch ex As Exception
            Me.AddLog(ex.Message, ex.ToString, TLSyncClient.clsLog.MsgType.Fehler)

        Finally
            Me.AddLog("Synchronisation beendet", "", TLSyncClient.clsLog.MsgType.Ende)
            Me.Set_ConnectIcon(TLSyncClient.ifProtocoll.eConnect.unknown)
            Me.Cursor = Cursors.Default
        End Try
    End Sub


#End Region

    Private Sub mnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptions.Click
        ' The watcher's state is remembered and the timer stopped, so no tick rebinds the upload
        ' list while the dialog may be changing directories; it restarts only if it was running
        ' before.
        Dim bTimer As Boolean = Me.tFWatcher.Enabled
        Me.tFWatcher.Stop()
        Dim oOpt As New frmOptions(Me)
        If oOpt.ShowDialog = DialogResult.OK Then
            ShowConfigSettings()
        End If
        If bTimer Then
            Me.tFWatcher.Start()
        End If
    End Sub

#Region " Log List "
    Private Sub lvLog_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvLog.ColumnClick
        With Me.lvLog
            ' Each click installs a new comparer for the clicked column and sorts at once.
            .ListViewItemSorter = New ListViewItemComparer(e.Column, False)
            .Sort()
        End With
    End Sub

    Private Sub lvLog_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvLog.DoubleClick
        Dim lvi As ListViewItem
        If Me.lvLog.SelectedItems.Count > 0 Then
            lvi = Me.lvLog.SelectedItems(0)
            Dim pMsgBoxStyle As MsgBoxStyle
            ' Image indexes without a case leave pMsgBoxStyle at its default, so the box shows no
            ' icon. The text is message, date and time, then the hidden Details column, titled
            ' with the Typ column.
            Select Case lvi.ImageIndex
                Case 2
                    pMsgBoxStyle = MsgBoxStyle.Information
                Case 4
                    pMsgBoxStyle = MsgBoxStyle.Critical
                Case 3
                    pMsgBoxStyle = MsgBoxStyle.Exclamation
            End Select
            MsgBox(lvi.SubItems(3).Text & " " & lvi.SubItems(1).Text & " " & lvi.SubItems(2).Text & vbNewLine & vbNewLine & lvi.SubItems(4).Text, pMsgBoxStyle, lvi.SubItems(0).Text)
        End If
    End Sub

    ''' <summary>
    ''' Writes the entry to the log file first, then shows it in the list. If writing fails, an
    ''' error row naming the log file is put at the top and pIndex becomes 1, so the real entry is
    ''' placed just below that error row, not above it.
    ''' </summary>
    Public Sub AddLog(ByVal pMessage As String, ByVal pDetails As String, ByVal pType As TLSyncClient.clsLog.MsgType) Implements TLSyncClient.ifProtocoll.AddLog
        Dim dtNow As DateTime = Now
        Dim pEntry As New clsLogEntry("TLSync", dtNow, pMessage, pDetails, pType)
        Dim pIndex As Int16 = 0
        Try
            Me.LogFile.WriteFile(pEntry)
        Catch ex As Exception
            With Me.lvLog.Items.Insert(0, TLSyncClient.clsLog.MsgType.Fehler.ToString, TLSyncClient.clsLog.MsgType.Fehler.ToString)
                ' The tag holds the numeric value of Fehler.
                .Tag = Val(TLSyncClient.clsLog.MsgType.Fehler)
                .SubItems.Add(Now.ToShortDateString)
                .SubItems.Add(Now.ToLongTimeString)
                .SubItems.Add("Protokolleintrag konnte nicht geschrieben werden!")
                .SubItems.Add(LogFile.FullFileName)
            End With
            pIndex = 1
        Finally
            AddlvLog(pEntry, pIndex)
            Me.sbpStatus.Text = "Log: aktuell"
        End Try
    End Sub

    ''' <summary>
    ''' Date of the rows shown in lvLog; when an entry with a different date arrives, the list is
    ''' cleared, so the live view keeps only one day, for example the first entry after midnight
    ''' empties it.
    ''' </summary>
    Dim _LogDate As String
    Private Sub AddlvLog(ByVal pEntry As clsLogEntry, Optional ByVal pIndex As Integer = 0)
        With pEntry
            If _LogDate <> .LogDate.ToShortDateString() Then
                Me.lvLog.Items.Clear()
                _LogDate = .LogDate.ToShortDateString()
            End If
            ' The row gets its subitems before it goes into the list, because a column-click
            ' sorter compares the new row at once.
            Dim _lvi As New ListViewItem(pEntry.Type.ToString, pEntry.Type.ToString)
            With _lvi
                .SubItems.Add(pEntry.LogDate.ToShortDateString)
                .SubItems.Add(pEntry.LogDate.ToLongTimeString)
                .SubItems.Add(pEntry.Message)
                .SubItems.Add(pEntry.Details)
            End With
            ' Insert at 1 into an empty list would throw, so Add is used then. Example: a write
            ' error right after the date change cleared the list leaves 1 item and pIndex 1, so
            ' Add places the entry at index 1; with 0 items Add puts it at index 0.
            If Me.lvLog.Items.Count <= 1 And pIndex > 0 Then
                Me.lvLog.Items.Add(_lvi)
            Else
                Me.lvLog.Items.Insert(pIndex, _lvi)
            End If
        End With
    End Sub

    Private Sub mnuLogClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogClear.Click
        Me.lvLog.Items.Clear()
    End Sub

    Private Sub mnuOpenLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenLog.Click, mnuOpenLog2.Click
        Dim myStream As System.IO.Stream
        Dim openFileDialog1 As New OpenFileDialog()

        openFileDialog1.InitialDirectory = TLSyncClient.clsConfig.ReturnRealDir(Me.Config.LogFileDir)
        openFileDialog1.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
        openFileDialog1.FilterIndex = 2
        openFileDialog1.RestoreDirectory = True

        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            myStream = openFileDialog1.OpenFile()
            If Not (myStream Is Nothing) Then
                Using myStream
                    Me.sbpStatus.Text = "Log: " & openFileDialog1.FileName
                    ' Opened log files may span several days, so the date column is made visible,
                    ' and the list is emptied once, not on each new date.
                    Me.lvLog.Columns(1).Width = 60
                    ' If ReadFile returns False, the list keeps its current rows.
                    If LogFile.ReadFile(myStream) Then
                        Me.lvLog.Items.Clear()
                        Dim pEntry As TLSyncClient.clsLogEntry
                        For Each pEntry In LogFile.LogEntries
                            ' Setting _LogDate to each entry's own date stops AddlvLog from
                            ' clearing the list. Each entry is inserted at index 0, so the last
                            ' entry read appears first.
                            _LogDate = pEntry.LogDate.ToShortDateString()
                            AddlvLog(pEntry)
                        Next pEntry
                    End If
                End Using
            End If
        End If
    End Sub
#End Region

#Region " Upload "
    Private Sub FillUploadListBox()
        Dim pDirInfo As New IO.DirectoryInfo(TLSyncClient.clsConfig.ReturnRealDir(Me.Config.UploadDir))
        With Me.lbUpload
            ' Binds the FileInfo objects from the upload directory itself, so every list item is a
            ' FileInfo; tAutoRun_Tick and lbUpload_DoubleClick depend on this when they cast the
            ' items.
            .DataSource = pDirInfo.GetFiles("*.xml")
            .DisplayMember = "Name"
            .ValueMember = "FullName"
        End With
    End Sub
#End Region

#Region " Auto Start "
    Private Sub tAutoRun_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tAutoRun.Tick
        ' The timer is stopped while a file is handled, so a slow sync cannot overlap the next
        ' tick. It is re-enabled at the end only if auto-run is still on.
        Me.tAutoRun.Stop()
        FillUploadListBox()
        Dim pFileInfo As IO.FileInfo = Nothing
        Dim pLastFileInfo As IO.FileInfo = Nothing
        For Each pFileInfo In Me.lbUpload.Items
            ' The "greater than" test keeps the file with the earliest last-write time, so the
            ' oldest xml file is uploaded first, one file per tick.
            If pLastFileInfo Is Nothing OrElse pLastFileInfo.LastWriteTimeUtc > pFileInfo.LastWriteTimeUtc Then
                pLastFileInfo = pFileInfo
            End If
        Next
        If Not pLastFileInfo Is Nothing Then
            Try
                Dim objStream As IO.FileStream
                ' Opening and closing the file checks that it can be opened. An IOException, for
                ' example from a file another process still holds, skips the upload, and the file
                ' is retried on a later tick.
                objStream = pLastFileInfo.Open(System.IO.FileMode.Open)
                objStream.Close()
                Me.RunSync(True, pLastFileInfo)
            Catch e1 As IO.IOException
            End Try
        End If
        Me.tAutoRun.Enabled = Me.AutoRun
    End Sub

    Private Sub btnAutoRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoRun.Click
        Switch_AutoRun()
    End Sub
    ''' <summary>
    ''' Turning auto-run on first resets the flag and enables it only if SyncTest returns a status
    ''' of exactly 200 as its first command. Any other reply, or an exception, leaves auto-run off
    ''' and the button reads "Auto Start". Turning it off needs no test. The remaining steps lock
    ''' the manual controls, the options and open menus while auto-run is on and let only one of the
    ''' two timers run.
    ''' </summary>
    Private Sub Switch_AutoRun()
        Try
            Me.Cursor = Cursors.WaitCursor
            Me.tFWatcher.Stop()
            Me.AutoRun = Not Me.AutoRun
            If Me.AutoRun Then
                Me.AutoRun = False
                Dim pSyncTestResult As String = ""
                Try
                    pSyncTestResult = TLSyncClient.modSync.SyncTest(Me.Config, Me)
                    Dim pSyncTL As TLSyncClient.clsESyncTL = TLSyncClient.modSync.GetSyncTLFromString(Me.Config, pSyncTestResult, Nothing)
                    If pSyncTL.SyncBody.CommandList.Count > 0 AndAlso TypeOf pSyncTL.SyncBody.CommandList.GetByIndex(0) Is TLSyncClient.clsEStatus Then
                        Dim pStatus As TLSyncClient.clsEStatus = pSyncTL.SyncBody.CommandList.GetByIndex(0)
                        If pStatus.Data = 200 Then
                            Me.AddLog("Verbindungstest erfolgreich!", pSyncTestResult, TLSyncClient.clsLog.MsgType.Information)
                            Me.AutoRun = True
                        Else
                            Me.AddLog("Fehler bei Verbindungstest!", pStatus.DataBez, TLSyncClient.clsLog.MsgType.Fehler)
                        End If
                    Else
                        Me.AddLog("Fehler bei Verbindungstest!", pSyncTestResult, TLSyncClient.clsLog.MsgType.Fehler)
                    End If
                Catch ex As Exception
                    Me.AddLog("Fehler bei Verbindungstest!", pSyncTestResult & vbNewLine & vbNewLine & ex.ToString, TLSyncClient.clsLog.MsgType.Fehler)
                End Try
                Me.Set_ConnectIcon(TLSyncClient.ifProtocoll.eConnect.unknown)
            End If
            If Me.AutoRun Then
                Me.btnAutoRun.Text = "Auto Stop"
                Me.AddLog("Überwachung gestartet!", "", TLSyncClient.clsLog.MsgType.Information)
            Else
                Me.btnAutoRun.Text = "Auto Start"
                Me.AddLog("Überwachung beendet!", "", TLSyncClient.clsLog.MsgType.Information)
            End If
            Me.NotifyIcon1.Visible = Me.AutoRun
            Me.tpDownload.Enabled = Not Me.AutoRun
            Me.pUpload.Enabled = Not Me.AutoRun
            Me.mnuOptions.Enabled = Not Me.AutoRun
            Me.mnuOpen.Enabled = Not Me.AutoRun
            Me.mnuOpenLog2.Enabled = Not Me.AutoRun
            ' Timer intervals are in milliseconds, so Config.Intervall is read as milliseconds
            ' between uploads.
            Me.tAutoRun.Interval = Me.Config.Intervall
            Me.tAutoRun.Enabled = Me.AutoRun
            Me.tFWatcher.Enabled = Not Me.AutoRun
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub lbUpload_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbUpload.DoubleClick
        If Not Me.lbUpload.SelectedItem Is Nothing Then
            Try
                ' The cast depends on FillUploadListBox binding FileInfo items. The file is then
                ' loaded as in btnOpenUpload only to check it, and any exception is logged.
                Dim pFile As IO.FileInfo = Me.lbUpload.SelectedItem
                Me.tbXMLUpload.Text = pFile.FullName
                Using myStream As System.IO.FileStream = pFile.Open(System.IO.FileMode.Open)
                    If Not (myStream Is Nothing) Then
                        Dim doc As New TLSyncClient.clsESyncTL(TLSyncClient.modSync.XMLSchemaURI(Me.Config, Nothing), "utf-8", myStream)
                    End If
                End Using
            Catch Ex As Exception
                AddLog(Ex.Message, Ex.ToString, TLSyncClient.clsLog.MsgType.Fehler)
            End Try
        End If
    End Sub
#End Region

    Private Sub tFWatcher_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tFWatcher.Tick
        ' The watcher stops while it queries the service and rebinds the list, then restarts, so
        ' its ticks never overlap.
        Me.tFWatcher.Stop()
        Me.refresh_btnService()
        Me.FillUploadListBox()
        Me.tFWatcher.Start()
    End Sub

    Private Sub mnuInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInfo.Click
        Dim oInfo As New frmInfo
        oInfo.ShowDialog()
    End Sub

    Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
        Help.ShowHelp(Me, Me.HelpProvider1.HelpNamespace)
    End Sub

#Region " Testbereich "
    Private Sub btnLastSessionId_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLastSessionId.Click
        ' Shows the session id returned by SyncLastSessionId, or the fallback text chosen by NVL.
        Me.lblLastSessionId.Text = NVL(TLSyncClient.modSync.SyncLastSessionId(Me.Config, Me), "konnte nicht ermittelt werden")
    End Sub
#End Region

#Region "Service"
    Private Sub btnService_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnService.Click
        If Config.serviceAvailable Then
            ' The tag written by refresh_btnService decides the action: "running" stops the
            ' service, anything else starts it. The button is refreshed only after a successful
            ' call; on failure the message names the action that failed.
            Dim bStop As Boolean = Me.btnService.Tag = "running"
            Me.Cursor = Cursors.WaitCursor
            Try
                If bStop Then
                    Config.serviceStop()
                Else
                    Config.serviceStart()
                End If
                refresh_btnService()
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MsgBox(String.Format("Dienst konnte nicht {0} werden.", IIf(bStop, "gestoppt", "gestartet")), MsgBoxStyle.Critical)
            End Try
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub refresh_btnService()
        ' btnService and btnAutoRun are never both visible: with a service available, auto-run
        ' from this window is not offered. The tag records whether the service is running and sets
        ' both the button text and the next click's action.
        Me.btnService.Visible = Config.serviceAvailable
        Me.btnAutoRun.Visible = Not Me.btnService.Visible
        If Me.btnService.Visible Then
            Me.btnService.Visible = True
            Me.btnService.Tag = IIf(Config.serviceRunning, "running", "")
        Else
            Me.btnService.Tag = ""
            Me.btnService.Visible = False
        End If
        Me.btnService.Text = IIf(Me.btnService.Tag = "running", "Dienst stoppen", "Dienst starten")
    End Sub
#End Region

    Private Sub mnuOpenXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
End Class
