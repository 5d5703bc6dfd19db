Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnService As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents sb As System.Windows.Forms.StatusBar
    Friend WithEvents sbpStatus As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpDB As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpDate As System.Windows.Forms.StatusBarPanel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenLog As System.Windows.Forms.MenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lvLog As System.Windows.Forms.ListView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblSyncTarget As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblMandantNr As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblProtokoll As System.Windows.Forms.Label
    Friend WithEvents cmnuLog As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuOpenLog2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLogClear As System.Windows.Forms.MenuItem
    Friend WithEvents tbSync As System.Windows.Forms.TabControl
    Friend WithEvents tpDownload As System.Windows.Forms.TabPage
    Friend WithEvents tpUpload As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnTerminRun As System.Windows.Forms.Button
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents lbUpload As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnAutoRun As System.Windows.Forms.Button
    Friend WithEvents tbXMLUpload As System.Windows.Forms.TextBox
    Friend WithEvents btnOpenUpload As System.Windows.Forms.Button
    Friend WithEvents btnUploadRun As System.Windows.Forms.Button
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents pUpload As System.Windows.Forms.Panel
    Friend WithEvents tAutoRun As System.Windows.Forms.Timer
    Friend WithEvents tFWatcher As System.Windows.Forms.Timer
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExtra As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInfo As System.Windows.Forms.MenuItem
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents btnLastSessionId As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents lblLastSessionId As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnuOpen = New System.Windows.Forms.MenuItem()
        Me.mnuOpenLog = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.mnuClose = New System.Windows.Forms.MenuItem()
        Me.mnuExtra = New System.Windows.Forms.MenuItem()
        Me.mnuOptions = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuInfo = New System.Windows.Forms.MenuItem()
        Me.sb = New System.Windows.Forms.StatusBar()
        Me.sbpStatus = New System.Windows.Forms.StatusBarPanel()
        Me.sbpDB = New System.Windows.Forms.StatusBarPanel()
        Me.sbpDate = New System.Windows.Forms.StatusBarPanel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.tbSync = New System.Windows.Forms.TabControl()
        Me.tpUpload = New System.Windows.Forms.TabPage()
        Me.btnService = New System.Windows.Forms.Button()
        Me.pUpload = New System.Windows.Forms.Panel()
        Me.tbXMLUpload = New System.Windows.Forms.TextBox()
        Me.btnOpenUpload = New System.Windows.Forms.Button()
        Me.btnUploadRun = New System.Windows.Forms.Button()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.btnAutoRun = New System.Windows.Forms.Button()
        Me.lbUpload = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tpDownload = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.lblLastSessionId = New System.Windows.Forms.Label()
        Me.btnLastSessionId = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btnRun = New System.Windows.Forms.Button()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnTerminRun = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblProtokoll = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblSyncTarget = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblMandantNr = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lvLog = New System.Windows.Forms.ListView()
        Me.cmnuLog = New System.Windows.Forms.ContextMenu()
        Me.mnuOpenLog2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.mnuLogClear = New System.Windows.Forms.MenuItem()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.tAutoRun = New System.Windows.Forms.Timer(Me.components)
        Me.tFWatcher = New System.Windows.Forms.Timer(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpDB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbSync.SuspendLayout()
        Me.tpUpload.SuspendLayout()
        Me.pUpload.SuspendLayout()
        Me.tpDownload.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.mnuExtra, Me.MenuItem2})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOpen, Me.MenuItem3, Me.mnuClose})
        Me.MenuItem1.Text = "&Datei"
        '
        'mnuOpen
        '
        Me.mnuOpen.Index = 0
        Me.mnuOpen.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOpenLog})
        Me.mnuOpen.Text = "Ö&ffnen"
        '
        'mnuOpenLog
        '
        Me.mnuOpenLog.Index = 0
        Me.mnuOpenLog.Text = "&Log ..."
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "-"
        '
        'mnuClose
        '
        Me.mnuClose.Index = 2
        Me.mnuClose.Text = "&Beenden"
        '
        'mnuExtra
        '
        Me.mnuExtra.Index = 1
        Me.mnuExtra.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOptions})
        Me.mnuExtra.Text = "E&xtras"
        '
        'mnuOptions
        '
        Me.mnuOptions.Index = 0
        Me.mnuOptions.Text = "&Einstellungen"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 2
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelp, Me.mnuInfo})
        Me.MenuItem2.Text = "&Hilfe"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 0
        Me.mnuHelp.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.mnuHelp.Text = "&Inhalt "
        '
        'mnuInfo
        '
        Me.mnuInfo.Index = 1
        Me.mnuInfo.Text = "Inf&o ..."
        '
        'sb
        '
        Me.sb.Location = New System.Drawing.Point(0, 474)
        Me.sb.Name = "sb"
        Me.sb.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpStatus, Me.sbpDB, Me.sbpDate})
        Me.sb.ShowPanels = True
        Me.sb.Size = New System.Drawing.Size(911, 22)
        Me.sb.TabIndex = 4
        '
        'sbpStatus
        '
        Me.sbpStatus.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpStatus.MinWidth = 100
        Me.sbpStatus.Name = "sbpStatus"
        Me.sbpStatus.Text = "sbpStatus"
        Me.sbpStatus.Width = 783
        '
        'sbpDB
        '
        Me.sbpDB.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbpDB.Icon = CType(resources.GetObject("sbpDB.Icon"), System.Drawing.Icon)
        Me.sbpDB.Name = "sbpDB"
        Me.sbpDB.Width = 31
        '
        'sbpDate
        '
        Me.sbpDate.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbpDate.MinWidth = 80
        Me.sbpDate.Name = "sbpDate"
        Me.sbpDate.Width = 80
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Location = New System.Drawing.Point(814, 14)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(84, 32)
        Me.btnClose.TabIndex = 20
        Me.btnClose.Text = "&Beenden"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Start")
        Me.ImageList1.Images.SetKeyName(1, "Ende")
        Me.ImageList1.Images.SetKeyName(2, "Information")
        Me.ImageList1.Images.SetKeyName(3, "Warnung")
        Me.ImageList1.Images.SetKeyName(4, "Fehler")
        Me.ImageList1.Images.SetKeyName(5, "Berechtigung")
        Me.ImageList1.Images.SetKeyName(6, "Frage")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "")
        '
        'tbSync
        '
        Me.tbSync.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbSync.Controls.Add(Me.tpUpload)
        Me.tbSync.Controls.Add(Me.tpDownload)
        Me.tbSync.Location = New System.Drawing.Point(658, 122)
        Me.tbSync.Name = "tbSync"
        Me.tbSync.SelectedIndex = 0
        Me.tbSync.Size = New System.Drawing.Size(241, 281)
        Me.tbSync.TabIndex = 0
        '
        'tpUpload
        '
        Me.tpUpload.Controls.Add(Me.btnService)
        Me.tpUpload.Controls.Add(Me.pUpload)
        Me.tpUpload.Controls.Add(Me.btnAutoRun)
        Me.tpUpload.Controls.Add(Me.lbUpload)
        Me.tpUpload.Controls.Add(Me.Label2)
        Me.tpUpload.Location = New System.Drawing.Point(4, 25)
        Me.tpUpload.Name = "tpUpload"
        Me.tpUpload.Size = New System.Drawing.Size(233, 252)
        Me.tpUpload.TabIndex = 1
        Me.tpUpload.Text = "Upload"
        '
        'btnService
        '
        Me.btnService.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnService.Location = New System.Drawing.Point(16, 202)
        Me.btnService.Name = "btnService"
        Me.btnService.Size = New System.Drawing.Size(111, 32)
        Me.btnService.TabIndex = 17
        Me.btnService.Text = "Dienst starten"
        '
        'pUpload
        '
        Me.pUpload.Controls.Add(Me.tbXMLUpload)
        Me.pUpload.Controls.Add(Me.btnOpenUpload)
        Me.pUpload.Controls.Add(Me.btnUploadRun)
        Me.pUpload.Controls.Add(Me.lblFile)
        Me.pUpload.Location = New System.Drawing.Point(0, 0)
        Me.pUpload.Name = "pUpload"
        Me.pUpload.Size = New System.Drawing.Size(233, 91)
        Me.pUpload.TabIndex = 1
        '
        'tbXMLUpload
        '
        Me.tbXMLUpload.Location = New System.Drawing.Point(8, 24)
        Me.tbXMLUpload.Name = "tbXMLUpload"
        Me.tbXMLUpload.Size = New System.Drawing.Size(152, 22)
        Me.tbXMLUpload.TabIndex = 0
        '
        'btnOpenUpload
        '
        Me.btnOpenUpload.Location = New System.Drawing.Point(170, 23)
        Me.btnOpenUpload.Name = "btnOpenUpload"
        Me.btnOpenUpload.Size = New System.Drawing.Size(35, 23)
        Me.btnOpenUpload.TabIndex = 1
        Me.btnOpenUpload.Text = "..."
        '
        'btnUploadRun
        '
        Me.btnUploadRun.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUploadRun.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnUploadRun.Location = New System.Drawing.Point(145, 52)
        Me.btnUploadRun.Name = "btnUploadRun"
        Me.btnUploadRun.Size = New System.Drawing.Size(84, 32)
        Me.btnUploadRun.TabIndex = 2
        Me.btnUploadRun.Text = "Start"
        '
        'lblFile
        '
        Me.lblFile.Location = New System.Drawing.Point(8, 8)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(100, 23)
        Me.lblFile.TabIndex = 1
        Me.lblFile.Text = "Datei:"
        '
        'btnAutoRun
        '
        Me.btnAutoRun.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnAutoRun.Location = New System.Drawing.Point(133, 202)
        Me.btnAutoRun.Name = "btnAutoRun"
        Me.btnAutoRun.Size = New System.Drawing.Size(84, 32)
        Me.btnAutoRun.TabIndex = 4
        Me.btnAutoRun.Text = "Auto Start"
        '
        'lbUpload
        '
        Me.lbUpload.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lbUpload.ItemHeight = 16
        Me.lbUpload.Location = New System.Drawing.Point(16, 112)
        Me.lbUpload.Name = "lbUpload"
        Me.lbUpload.Size = New System.Drawing.Size(201, 84)
        Me.lbUpload.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 94)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(152, 23)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Anstehende Uploads:"
        '
        'tpDownload
        '
        Me.tpDownload.Controls.Add(Me.GroupBox4)
        Me.tpDownload.Controls.Add(Me.GroupBox5)
        Me.tpDownload.Controls.Add(Me.btnRun)
        Me.tpDownload.Controls.Add(Me.DateTimePicker1)
        Me.tpDownload.Controls.Add(Me.Label3)
        Me.tpDownload.Controls.Add(Me.btnTerminRun)
        Me.tpDownload.Location = New System.Drawing.Point(4, 22)
        Me.tpDownload.Name = "tpDownload"
        Me.tpDownload.Size = New System.Drawing.Size(233, 255)
        Me.tpDownload.TabIndex = 0
        Me.tpDownload.Text = "Download"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lblLastSessionId)
        Me.GroupBox4.Controls.Add(Me.btnLastSessionId)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 136)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(213, 95)
        Me.GroupBox4.TabIndex = 19
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Last Session Id"
        '
        'lblLastSessionId
        '
        Me.lblLastSessionId.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblLastSessionId.Location = New System.Drawing.Point(16, 24)
        Me.lblLastSessionId.Name = "lblLastSessionId"
        Me.lblLastSessionId.Size = New System.Drawing.Size(152, 16)
        Me.lblLastSessionId.TabIndex = 19
        Me.lblLastSessionId.Text = "nicht ermittelt"
        '
        'btnLastSessionId
        '
        Me.btnLastSessionId.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLastSessionId.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnLastSessionId.Location = New System.Drawing.Point(123, 56)
        Me.btnLastSessionId.Name = "btnLastSessionId"
        Me.btnLastSessionId.Size = New System.Drawing.Size(84, 32)
        Me.btnLastSessionId.TabIndex = 18
        Me.btnLastSessionId.Text = "Ermitteln"
        '
        'GroupBox5
        '
        Me.GroupBox5.Location = New System.Drawing.Point(8, 49)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(203, 10)
        Me.GroupBox5.TabIndex = 17
        Me.GroupBox5.TabStop = False
        '
        'btnRun
        '
        Me.btnRun.Location = New System.Drawing.Point(131, 16)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(84, 32)
        Me.btnRun.TabIndex = 6
        Me.btnRun.Text = "Start"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.CustomFormat = """dd.mm.yyyy"""
        Me.DateTimePicker1.Location = New System.Drawing.Point(91, 70)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(118, 22)
        Me.DateTimePicker1.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(11, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 23)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Termin ab:"
        '
        'btnTerminRun
        '
        Me.btnTerminRun.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTerminRun.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTerminRun.Location = New System.Drawing.Point(131, 104)
        Me.btnTerminRun.Name = "btnTerminRun"
        Me.btnTerminRun.Size = New System.Drawing.Size(84, 32)
        Me.btnTerminRun.TabIndex = 8
        Me.btnTerminRun.Text = "Start"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.lblProtokoll)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.lblSyncTarget)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.lblMandantNr)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(656, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(243, 104)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Einstellungen"
        '
        'lblProtokoll
        '
        Me.lblProtokoll.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblProtokoll.Location = New System.Drawing.Point(72, 72)
        Me.lblProtokoll.Name = "lblProtokoll"
        Me.lblProtokoll.Size = New System.Drawing.Size(141, 16)
        Me.lblProtokoll.TabIndex = 9
        Me.lblProtokoll.Text = "lblProtokoll"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 16)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Protokoll:"
        '
        'lblSyncTarget
        '
        Me.lblSyncTarget.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblSyncTarget.Location = New System.Drawing.Point(72, 48)
        Me.lblSyncTarget.Name = "lblSyncTarget"
        Me.lblSyncTarget.Size = New System.Drawing.Size(141, 16)
        Me.lblSyncTarget.TabIndex = 7
        Me.lblSyncTarget.Text = "lblSyncTarget"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 16)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Target:"
        '
        'lblMandantNr
        '
        Me.lblMandantNr.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblMandantNr.Location = New System.Drawing.Point(72, 24)
        Me.lblMandantNr.Name = "lblMandantNr"
        Me.lblMandantNr.Size = New System.Drawing.Size(141, 16)
        Me.lblMandantNr.TabIndex = 2
        Me.lblMandantNr.Text = "lblMandantNr"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Mandant:"
        '
        'lvLog
        '
        Me.lvLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvLog.ContextMenu = Me.cmnuLog
        Me.lvLog.Location = New System.Drawing.Point(13, 13)
        Me.lvLog.MultiSelect = False
        Me.lvLog.Name = "lvLog"
        Me.lvLog.Size = New System.Drawing.Size(637, 471)
        Me.lvLog.SmallImageList = Me.ImageList1
        Me.lvLog.TabIndex = 1
        Me.lvLog.UseCompatibleStateImageBehavior = False
        Me.lvLog.View = System.Windows.Forms.View.List
        '
        'cmnuLog
        '
        Me.cmnuLog.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOpenLog2, Me.MenuItem6, Me.mnuLogClear})
        '
        'mnuOpenLog2
        '
        Me.mnuOpenLog2.Index = 0
        Me.mnuOpenLog2.Text = "Öffne Log ..."
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 1
        Me.MenuItem6.Text = "-"
        '
        'mnuLogClear
        '
        Me.mnuLogClear.Index = 2
        Me.mnuLogClear.Text = "Alle Löschen"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Text = "S19T - Lorbevik Synchronisationsagent"
        Me.NotifyIcon1.Visible = True
        '
        'tAutoRun
        '
        Me.tAutoRun.Interval = 5000
        '
        'tFWatcher
        '
        Me.tFWatcher.Interval = 5000
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "TLSync.chm"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 415)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel1.Size = New System.Drawing.Size(911, 59)
        Me.Panel1.TabIndex = 21
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.tbSync)
        Me.Panel2.Controls.Add(Me.lvLog)
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel2.Size = New System.Drawing.Size(911, 496)
        Me.Panel2.TabIndex = 22
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(911, 496)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.sb)
        Me.Controls.Add(Me.Panel2)
        Me.Font = My.MySettings.Default.Default_Font
        Me.HelpButton = True
        Me.HelpProvider1.SetHelpKeyword(Me, "Einleitung")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TableOfContents)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "TLSync - Lorbevik Synchronisationsagent "
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpDB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbSync.ResumeLayout(False)
        Me.tpUpload.ResumeLayout(False)
        Me.pUpload.ResumeLayout(False)
        Me.pUpload.PerformLayout()
        Me.tpDownload.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
