Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents gbLocalDir As System.Windows.Forms.GroupBox
    Friend WithEvents gbUser As System.Windows.Forms.GroupBox
    Friend WithEvents gbConnection As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbVDirName As System.Windows.Forms.TextBox
    Friend WithEvents tbUser As System.Windows.Forms.TextBox
    Friend WithEvents tbPassword As System.Windows.Forms.TextBox
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents btnTest2 As System.Windows.Forms.Button
    Friend WithEvents gbSession As System.Windows.Forms.GroupBox
    Friend WithEvents tbSessionPrefix As System.Windows.Forms.TextBox
    Friend WithEvents tbSyncTarget As System.Windows.Forms.TextBox
    Friend WithEvents tbWebServiceURL As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblBenutzer As System.Windows.Forms.Label
    Friend WithEvents lblMandantNr As System.Windows.Forms.Label
    Friend WithEvents lblSyncTarget As System.Windows.Forms.Label
    Friend WithEvents lblPrefix As System.Windows.Forms.Label
    Friend WithEvents tbUpload As System.Windows.Forms.TextBox
    Friend WithEvents lblDownload As System.Windows.Forms.Label
    Friend WithEvents tbDownload As System.Windows.Forms.TextBox
    Friend WithEvents lblUpload As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnUpload As System.Windows.Forms.Button
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents lblWebServiceURL As System.Windows.Forms.Label
    Friend WithEvents btnLogFiles As System.Windows.Forms.Button
    Friend WithEvents tbLogFiles As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnArchive As System.Windows.Forms.Button
    Friend WithEvents tbArchive As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbWebServiceURL As System.Windows.Forms.ComboBox
    Friend WithEvents cbSSL As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.gbLocalDir = New System.Windows.Forms.GroupBox()
        Me.btnArchive = New System.Windows.Forms.Button()
        Me.tbArchive = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnLogFiles = New System.Windows.Forms.Button()
        Me.tbLogFiles = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnDownload = New System.Windows.Forms.Button()
        Me.btnUpload = New System.Windows.Forms.Button()
        Me.tbDownload = New System.Windows.Forms.TextBox()
        Me.lblDownload = New System.Windows.Forms.Label()
        Me.tbUpload = New System.Windows.Forms.TextBox()
        Me.lblUpload = New System.Windows.Forms.Label()
        Me.gbUser = New System.Windows.Forms.GroupBox()
        Me.tbMandanNr = New System.Windows.Forms.TextBox()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.tbPassword = New System.Windows.Forms.TextBox()
        Me.tbUser = New System.Windows.Forms.TextBox()
        Me.tbVDirName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblBenutzer = New System.Windows.Forms.Label()
        Me.lblMandantNr = New System.Windows.Forms.Label()
        Me.gbConnection = New System.Windows.Forms.GroupBox()
        Me.cbSSL = New System.Windows.Forms.CheckBox()
        Me.cmbWebServiceURL = New System.Windows.Forms.ComboBox()
        Me.btnTest2 = New System.Windows.Forms.Button()
        Me.tbWebServiceURL = New System.Windows.Forms.TextBox()
        Me.lblWebServiceURL = New System.Windows.Forms.Label()
        Me.gbSession = New System.Windows.Forms.GroupBox()
        Me.tbSessionPrefix = New System.Windows.Forms.TextBox()
        Me.tbSyncTarget = New System.Windows.Forms.TextBox()
        Me.lblSyncTarget = New System.Windows.Forms.Label()
        Me.lblPrefix = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TLSycn = New System.Windows.Forms.GroupBox()
        Me.lblNoAdmin = New System.Windows.Forms.Label()
        Me.rbManuell = New System.Windows.Forms.RadioButton()
        Me.rbAutoRun = New System.Windows.Forms.RadioButton()
        Me.rbService = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.gbLocalDir.SuspendLayout()
        Me.gbUser.SuspendLayout()
        Me.gbConnection.SuspendLayout()
        Me.gbSession.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TLSycn.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSave.Location = New System.Drawing.Point(279, 17)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(84, 32)
        Me.btnSave.TabIndex = 9
        Me.btnSave.Text = "&Speichern"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(367, 17)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(84, 32)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "&Abbrechen"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        '
        'gbLocalDir
        '
        Me.gbLocalDir.Controls.Add(Me.btnArchive)
        Me.gbLocalDir.Controls.Add(Me.tbArchive)
        Me.gbLocalDir.Controls.Add(Me.Label2)
        Me.gbLocalDir.Controls.Add(Me.btnLogFiles)
        Me.gbLocalDir.Controls.Add(Me.tbLogFiles)
        Me.gbLocalDir.Controls.Add(Me.Label1)
        Me.gbLocalDir.Controls.Add(Me.btnDownload)
        Me.gbLocalDir.Controls.Add(Me.btnUpload)
        Me.gbLocalDir.Controls.Add(Me.tbDownload)
        Me.gbLocalDir.Controls.Add(Me.lblDownload)
        Me.gbLocalDir.Controls.Add(Me.tbUpload)
        Me.gbLocalDir.Controls.Add(Me.lblUpload)
        Me.gbLocalDir.Location = New System.Drawing.Point(8, 6)
        Me.gbLocalDir.Name = "gbLocalDir"
        Me.gbLocalDir.Size = New System.Drawing.Size(439, 261)
        Me.gbLocalDir.TabIndex = 1
        Me.gbLocalDir.TabStop = False
        Me.gbLocalDir.Text = "Verzeichnisse"
        '
        'btnArchive
        '
        Me.btnArchive.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnArchive.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnArchive.Location = New System.Drawing.Point(402, 135)
        Me.btnArchive.Name = "btnArchive"
        Me.btnArchive.Size = New System.Drawing.Size(24, 20)
        Me.btnArchive.TabIndex = 6
        Me.btnArchive.Text = "..."
        '
        'tbArchive
        '
        Me.tbArchive.Location = New System.Drawing.Point(16, 134)
        Me.tbArchive.Name = "tbArchive"
        Me.tbArchive.Size = New System.Drawing.Size(380, 22)
        Me.tbArchive.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 118)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(152, 23)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Ablage Verzeichnis:"
        '
        'btnLogFiles
        '
        Me.btnLogFiles.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnLogFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLogFiles.Location = New System.Drawing.Point(402, 200)
        Me.btnLogFiles.Name = "btnLogFiles"
        Me.btnLogFiles.Size = New System.Drawing.Size(24, 20)
        Me.btnLogFiles.TabIndex = 8
        Me.btnLogFiles.Text = "..."
        '
        'tbLogFiles
        '
        Me.tbLogFiles.Location = New System.Drawing.Point(16, 200)
        Me.tbLogFiles.Name = "tbLogFiles"
        Me.tbLogFiles.Size = New System.Drawing.Size(380, 22)
        Me.tbLogFiles.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 184)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 23)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Protokoll Verzeichnis:"
        Me.ToolTip1.SetToolTip(Me.Label1, "Verzeichnis für die Log-Files")
        '
        'btnDownload
        '
        Me.btnDownload.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDownload.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDownload.Location = New System.Drawing.Point(402, 89)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(24, 20)
        Me.btnDownload.TabIndex = 4
        Me.btnDownload.Text = "..."
        '
        'btnUpload
        '
        Me.btnUpload.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnUpload.Location = New System.Drawing.Point(402, 40)
        Me.btnUpload.Name = "btnUpload"
        Me.btnUpload.Size = New System.Drawing.Size(24, 20)
        Me.btnUpload.TabIndex = 2
        Me.btnUpload.Text = "..."
        '
        'tbDownload
        '
        Me.tbDownload.Location = New System.Drawing.Point(16, 88)
        Me.tbDownload.Name = "tbDownload"
        Me.tbDownload.Size = New System.Drawing.Size(380, 22)
        Me.tbDownload.TabIndex = 3
        '
        'lblDownload
        '
        Me.lblDownload.Location = New System.Drawing.Point(16, 72)
        Me.lblDownload.Name = "lblDownload"
        Me.lblDownload.Size = New System.Drawing.Size(152, 23)
        Me.lblDownload.TabIndex = 2
        Me.lblDownload.Text = "Download Verzeichnis:"
        '
        'tbUpload
        '
        Me.tbUpload.Location = New System.Drawing.Point(16, 40)
        Me.tbUpload.Name = "tbUpload"
        Me.tbUpload.Size = New System.Drawing.Size(380, 22)
        Me.tbUpload.TabIndex = 1
        '
        'lblUpload
        '
        Me.lblUpload.Location = New System.Drawing.Point(16, 24)
        Me.lblUpload.Name = "lblUpload"
        Me.lblUpload.Size = New System.Drawing.Size(152, 23)
        Me.lblUpload.TabIndex = 0
        Me.lblUpload.Text = "Upload Verzeichnis:"
        '
        'gbUser
        '
        Me.gbUser.Controls.Add(Me.tbMandanNr)
        Me.gbUser.Controls.Add(Me.btnTest)
        Me.gbUser.Controls.Add(Me.tbPassword)
        Me.gbUser.Controls.Add(Me.tbUser)
        Me.gbUser.Controls.Add(Me.tbVDirName)
        Me.gbUser.Controls.Add(Me.Label3)
        Me.gbUser.Controls.Add(Me.lblBenutzer)
        Me.gbUser.Controls.Add(Me.lblMandantNr)
        Me.gbUser.Location = New System.Drawing.Point(8, 6)
        Me.gbUser.Name = "gbUser"
        Me.gbUser.Size = New System.Drawing.Size(439, 176)
        Me.gbUser.TabIndex = 11
        Me.gbUser.TabStop = False
        Me.gbUser.Text = "Benutzer"
        '
        'tbMandanNr
        '
        Me.tbMandanNr.Location = New System.Drawing.Point(353, 26)
        Me.tbMandanNr.MaxLength = 50
        Me.tbMandanNr.Name = "tbMandanNr"
        Me.tbMandanNr.ReadOnly = True
        Me.tbMandanNr.Size = New System.Drawing.Size(73, 22)
        Me.tbMandanNr.TabIndex = 9
        '
        'btnTest
        '
        Me.btnTest.Location = New System.Drawing.Point(342, 132)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(84, 32)
        Me.btnTest.TabIndex = 8
        Me.btnTest.Text = "Test"
        '
        'tbPassword
        '
        Me.tbPassword.Location = New System.Drawing.Point(192, 80)
        Me.tbPassword.MaxLength = 50
        Me.tbPassword.Name = "tbPassword"
        Me.tbPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbPassword.Size = New System.Drawing.Size(234, 22)
        Me.tbPassword.TabIndex = 5
        '
        'tbUser
        '
        Me.tbUser.Location = New System.Drawing.Point(192, 51)
        Me.tbUser.MaxLength = 50
        Me.tbUser.Name = "tbUser"
        Me.tbUser.Size = New System.Drawing.Size(234, 22)
        Me.tbUser.TabIndex = 4
        '
        'tbVDirName
        '
        Me.tbVDirName.Location = New System.Drawing.Point(192, 26)
        Me.tbVDirName.MaxLength = 50
        Me.tbVDirName.Name = "tbVDirName"
        Me.tbVDirName.Size = New System.Drawing.Size(155, 22)
        Me.tbVDirName.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 81)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(180, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Kennwort:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBenutzer
        '
        Me.lblBenutzer.Location = New System.Drawing.Point(6, 52)
        Me.lblBenutzer.Name = "lblBenutzer"
        Me.lblBenutzer.Size = New System.Drawing.Size(180, 16)
        Me.lblBenutzer.TabIndex = 1
        Me.lblBenutzer.Text = "Benutzername:"
        Me.lblBenutzer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMandantNr
        '
        Me.lblMandantNr.Location = New System.Drawing.Point(6, 27)
        Me.lblMandantNr.Name = "lblMandantNr"
        Me.lblMandantNr.Size = New System.Drawing.Size(180, 21)
        Me.lblMandantNr.TabIndex = 0
        Me.lblMandantNr.Text = "Systemname / Mandant Nr.:"
        Me.lblMandantNr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbConnection
        '
        Me.gbConnection.Controls.Add(Me.cbSSL)
        Me.gbConnection.Controls.Add(Me.cmbWebServiceURL)
        Me.gbConnection.Controls.Add(Me.btnTest2)
        Me.gbConnection.Controls.Add(Me.tbWebServiceURL)
        Me.gbConnection.Controls.Add(Me.lblWebServiceURL)
        Me.gbConnection.Location = New System.Drawing.Point(8, 3)
        Me.gbConnection.Name = "gbConnection"
        Me.gbConnection.Size = New System.Drawing.Size(439, 149)
        Me.gbConnection.TabIndex = 12
        Me.gbConnection.TabStop = False
        Me.gbConnection.Text = "Verbindung"
        '
        'cbSSL
        '
        Me.cbSSL.AutoSize = True
        Me.cbSSL.Location = New System.Drawing.Point(17, 87)
        Me.cbSSL.Name = "cbSSL"
        Me.cbSSL.Size = New System.Drawing.Size(179, 20)
        Me.cbSSL.TabIndex = 11
        Me.cbSSL.Text = "SSL (sichere Verbindung)"
        '
        'cmbWebServiceURL
        '
        Me.cmbWebServiceURL.Items.AddRange(New Object() {"auto", "manuell"})
        Me.cmbWebServiceURL.Location = New System.Drawing.Point(341, 21)
        Me.cmbWebServiceURL.Name = "cmbWebServiceURL"
        Me.cmbWebServiceURL.Size = New System.Drawing.Size(88, 24)
        Me.cmbWebServiceURL.TabIndex = 10
        '
        'btnTest2
        '
        Me.btnTest2.Location = New System.Drawing.Point(345, 83)
        Me.btnTest2.Name = "btnTest2"
        Me.btnTest2.Size = New System.Drawing.Size(84, 32)
        Me.btnTest2.TabIndex = 9
        Me.btnTest2.Text = "Test"
        '
        'tbWebServiceURL
        '
        Me.tbWebServiceURL.Location = New System.Drawing.Point(17, 50)
        Me.tbWebServiceURL.Name = "tbWebServiceURL"
        Me.tbWebServiceURL.Size = New System.Drawing.Size(412, 22)
        Me.tbWebServiceURL.TabIndex = 1
        '
        'lblWebServiceURL
        '
        Me.lblWebServiceURL.Location = New System.Drawing.Point(16, 28)
        Me.lblWebServiceURL.Name = "lblWebServiceURL"
        Me.lblWebServiceURL.Size = New System.Drawing.Size(170, 16)
        Me.lblWebServiceURL.TabIndex = 0
        Me.lblWebServiceURL.Text = "WebService URL:"
        '
        'gbSession
        '
        Me.gbSession.Controls.Add(Me.tbSessionPrefix)
        Me.gbSession.Controls.Add(Me.tbSyncTarget)
        Me.gbSession.Controls.Add(Me.lblSyncTarget)
        Me.gbSession.Controls.Add(Me.lblPrefix)
        Me.gbSession.Location = New System.Drawing.Point(6, 188)
        Me.gbSession.Name = "gbSession"
        Me.gbSession.Size = New System.Drawing.Size(441, 82)
        Me.gbSession.TabIndex = 13
        Me.gbSession.TabStop = False
        Me.gbSession.Text = "Session"
        '
        'tbSessionPrefix
        '
        Me.tbSessionPrefix.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.tbSessionPrefix.Location = New System.Drawing.Point(192, 20)
        Me.tbSessionPrefix.MaxLength = 10
        Me.tbSessionPrefix.Name = "tbSessionPrefix"
        Me.tbSessionPrefix.Size = New System.Drawing.Size(80, 22)
        Me.tbSessionPrefix.TabIndex = 6
        '
        'tbSyncTarget
        '
        Me.tbSyncTarget.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.tbSyncTarget.Enabled = False
        Me.tbSyncTarget.Location = New System.Drawing.Point(192, 46)
        Me.tbSyncTarget.Name = "tbSyncTarget"
        Me.tbSyncTarget.Size = New System.Drawing.Size(234, 22)
        Me.tbSyncTarget.TabIndex = 5
        '
        'lblSyncTarget
        '
        Me.lblSyncTarget.Location = New System.Drawing.Point(86, 46)
        Me.lblSyncTarget.Name = "lblSyncTarget"
        Me.lblSyncTarget.Size = New System.Drawing.Size(100, 16)
        Me.lblSyncTarget.TabIndex = 3
        Me.lblSyncTarget.Text = "SyncTarget:"
        Me.lblSyncTarget.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPrefix
        '
        Me.lblPrefix.Location = New System.Drawing.Point(86, 20)
        Me.lblPrefix.Name = "lblPrefix"
        Me.lblPrefix.Size = New System.Drawing.Size(100, 16)
        Me.lblPrefix.TabIndex = 2
        Me.lblPrefix.Text = "Prefix:"
        Me.lblPrefix.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(5, 5)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(463, 302)
        Me.TabControl1.TabIndex = 14
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.gbSession)
        Me.TabPage1.Controls.Add(Me.gbUser)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(455, 273)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Benutzer"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.gbLocalDir)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(455, 273)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Verzeichnisse"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TLSycn)
        Me.TabPage3.Controls.Add(Me.gbConnection)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(455, 273)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Verbindung"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TLSycn
        '
        Me.TLSycn.Controls.Add(Me.lblNoAdmin)
        Me.TLSycn.Controls.Add(Me.rbManuell)
        Me.TLSycn.Controls.Add(Me.rbAutoRun)
        Me.TLSycn.Controls.Add(Me.rbService)
        Me.TLSycn.Location = New System.Drawing.Point(8, 158)
        Me.TLSycn.Name = "TLSycn"
        Me.TLSycn.Size = New System.Drawing.Size(439, 112)
        Me.TLSycn.TabIndex = 13
        Me.TLSycn.TabStop = False
        Me.TLSycn.Text = "TLSync automatisch ausführen ..."
        '
        'lblNoAdmin
        '
        Me.lblNoAdmin.AutoSize = True
        Me.lblNoAdmin.Location = New System.Drawing.Point(160, 57)
        Me.lblNoAdmin.Name = "lblNoAdmin"
        Me.lblNoAdmin.Size = New System.Drawing.Size(186, 16)
        Me.lblNoAdmin.TabIndex = 3
        Me.lblNoAdmin.Text = "(nur als Administrator möglich)"
        '
        'rbManuell
        '
        Me.rbManuell.AutoSize = True
        Me.rbManuell.Location = New System.Drawing.Point(341, 34)
        Me.rbManuell.Name = "rbManuell"
        Me.rbManuell.Size = New System.Drawing.Size(73, 20)
        Me.rbManuell.TabIndex = 2
        Me.rbManuell.TabStop = True
        Me.rbManuell.Text = "manuell"
        Me.rbManuell.UseVisualStyleBackColor = True
        '
        'rbAutoRun
        '
        Me.rbAutoRun.AutoSize = True
        Me.rbAutoRun.Location = New System.Drawing.Point(19, 34)
        Me.rbAutoRun.Name = "rbAutoRun"
        Me.rbAutoRun.Size = New System.Drawing.Size(110, 20)
        Me.rbAutoRun.TabIndex = 0
        Me.rbAutoRun.TabStop = True
        Me.rbAutoRun.Text = "über AutoStart"
        Me.rbAutoRun.UseVisualStyleBackColor = True
        '
        'rbService
        '
        Me.rbService.AutoSize = True
        Me.rbService.Location = New System.Drawing.Point(163, 34)
        Me.rbService.Name = "rbService"
        Me.rbService.Size = New System.Drawing.Size(143, 20)
        Me.rbService.TabIndex = 1
        Me.rbService.TabStop = True
        Me.rbService.Text = "als Windows Dienst"
        Me.rbService.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnSave)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(5, 307)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(463, 61)
        Me.Panel1.TabIndex = 15
        '
        'frmOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(473, 373)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.Font = My.MySettings.Default.Default_Font
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmOptions"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.ShowInTaskbar = False
        Me.Text = "Einstellungen"
        Me.gbLocalDir.ResumeLayout(False)
        Me.gbLocalDir.PerformLayout()
        Me.gbUser.ResumeLayout(False)
        Me.gbUser.PerformLayout()
        Me.gbConnection.ResumeLayout(False)
        Me.gbConnection.PerformLayout()
        Me.gbSession.ResumeLayout(False)
        Me.gbSession.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TLSycn.ResumeLayout(False)
        Me.TLSycn.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbMandanNr As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TLSycn As System.Windows.Forms.GroupBox
    Friend WithEvents rbAutoRun As System.Windows.Forms.RadioButton
    Friend WithEvents rbService As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rbManuell As System.Windows.Forms.RadioButton
    Friend WithEvents lblNoAdmin As System.Windows.Forms.Label

End Class
