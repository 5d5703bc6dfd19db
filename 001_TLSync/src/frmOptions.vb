' Edits the sync client's settings in a modal options dialog: directories, login data, web service
' URL and how the client is started. Load copies values from the parent form's configuration into
' the controls. Save validates the input, writes the values back and saves them, and then updates
' the registry autostart entry and the service start type if the run mode changed. The URL box,
' SSL checkbox and URL-mode combo all feed Refresh_WebServiceURL, which keeps the shown URL and
' the remembered manual URL `_sWebServiceURL` in step. Option Compare Text makes the `=`, `<>` and
' InStr string checks below case-insensitive.
Option Compare Text

Imports Microsoft.Win32
Imports TLSyncClient


Public Class frmOptions

    Private _Parent As frmMain

    ''' <summary>
    ''' Every read and write of settings goes through the parent form's configuration object, so the
    ''' form needs `_Parent` set before Load runs.
    ''' </summary>
    Private ReadOnly Property Config As TLSyncClient.clsConfig
        Get
            Return _Parent.Config
        End Get
    End Property

    Private Enum NodeIndex As Integer
        user = 0
        localdir = 1
        connection = 2
    End Enum

#Region "Init und Clean"

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Load reads Config through `_Parent`, so only this constructor gives the form what Load
    ''' needs.
    ''' </summary>
    Public Sub New(ByVal pParent As frmMain)
        MyClass.New()
        _Parent = pParent
    End Sub

    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        With Config

            'übernehme Einstellungen aus der Config.ini in die Formularelemente
            tbUpload.Text = .UploadDir
            tbDownload.Text = .DownloadDir
            tbArchive.Text = .ArchiveDir
            tbLogFiles.Text = .LogFileDir

            tbVDirName.Text = .VDirName.ToString

            tbMandanNr.BackColor = Color.FromKnownColor(KnownColor.Control)
            ' A stored number of 0 or below is shown as an empty box, which Validation_WebService
            ' later rejects.
            tbMandanNr.Text = CStr(IIf(.MandantNr <= 0, "", .MandantNr.ToString))

            ' Setting this text fires tbUser_TextChanged, which rebuilds tbSyncTarget; the next
            ' lines load the stored sync target afterwards, so the saved value wins over the
            ' derived one.
            tbUser.Text = .User

            'Password wird nicht angezeigt
            If Not isLeer(.Password) Then
                ' The real password is never put in the box. This fixed text marks that a password
                ' exists, and Save and Test compare against it to decide whether the user typed a
                ' new one.
                tbPassword.Text = "tbPassword"
            End If

            tbSessionPrefix.Text = .SessionPrefix
            tbSyncTarget.Text = .SyncTarget

            'Webservice URL
            _sWebServiceURL = Config.WebServiceURL 'merken für SSL On/Off
            cmbWebServiceURL.SelectedIndex = CInt(IIf(.WebServiceURL_isAuto, clsConfig.eURLMode.auto, clsConfig.eURLMode.manuell))
            tbWebServiceURL.Text = .WebServiceURL_Get
            cbSSL.Checked = isLeer(tbWebServiceURL.Text) OrElse InStr(tbWebServiceURL.Text, "https://") = 1

            'Verhindert Änderung der System-Einstellung als Win-User ohne Admin-Rechte
            lblNoAdmin.Visible = Not .isAdmin
            rbService.Enabled = .serviceAvailable AndAlso .isAdmin
            rbAutoRun.Checked = (.runAs = clsConfig.eRunAs.withAutoStart)
            rbService.Checked = (.runAs = clsConfig.eRunAs.asService)
            rbManuell.Checked = (.runAs = clsConfig.eRunAs.manuell)

            ' A service setup seen by a user who may not change it also locks the other two
            ' options, so the run mode cannot be changed from here.
            If rbService.Checked And Not rbService.Enabled Then 'darf nicht bearbeitbar sein
                rbAutoRun.Enabled = False
                rbManuell.Enabled = False
            End If

        End With

        'Tooltip
        With ToolTip1
            .SetToolTip(lblUpload, "Verzeichnis mit Dateien AN Lorbevik")
            .SetToolTip(lblDownload, "Verzeichnis mit Datein VON Lorbevik")
            .SetToolTip(lblMandantNr, "Mandant Nr. der Arztpraxis in Lorbevik")
            .SetToolTip(lblBenutzer, "Benutzer, der für die Synchronisation mit " & vbCrLf & _
                       "dem Lorbevik-Server verwendet wird.")
            .SetToolTip(lblPrefix, "Sessionprefix" & vbCrLf & _
                        "Um die Eindeutigkeit der Session-Id zu gewährleisten, " & vbCrLf & _
                        "kann hier das von Lorbevik verwendete " & vbCrLf & _
                        "Prefix eingestellt werden.")
            .SetToolTip(lblSyncTarget, "Synchronisations-Ziel" & vbCrLf & _
                        "Name der Sync-Anwendung." & vbCrLf & _
                        "Wird aus Mandant-Nr. und Benutzername abgeleitet.")
            .SetToolTip(lblWebServiceURL, "Pfad zur WebService-Datei 'TLSync.asmx'")

        End With

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        'Validieren
        If Not Validation_WebService() Or Not Validation_Dir() Then
            ' Resetting DialogResult to None keeps the modal dialog from closing after this click.
            DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If

        Try
            Cursor = Cursors.WaitCursor

            Dim runAs As clsConfig.eRunAs

            With Config

                ' The old run mode is kept so that the registry and service are touched only when
                ' the user actually changed it.
                runAs = .runAs

                'Übernehme Werte aus Formular
                .UploadDir = tbUpload.Text
                .DownloadDir = tbDownload.Text
                .ArchiveDir = tbArchive.Text
                .LogFileDir = tbLogFiles.Text

                .VDirName = tbVDirName.Text
                .User = tbUser.Text
                ' Validation_WebService lets only a number above 0 through.
                .MandantNr = CLng(Val(tbMandanNr.Text))
                ' The placeholder check is case-insensitive here, so only text that differs from
                ' it sets a new password.
                If tbPassword.Text <> "tbPassword" Then
                    .PasswordSet(tbPassword.Text)
                End If

                .SessionPrefix = tbSessionPrefix.Text
                .SyncTarget = tbSyncTarget.Text

                'WebService URL
                If tbWebServiceURL.Enabled Then
                    .WebServiceURL = tbWebServiceURL.Text
                Else
                    ' In auto mode only the scheme is stored, chosen by the SSL checkbox; the
                    ' inline comment marks this as the auto value.
                    .WebServiceURL = CStr(IIf(cbSSL.Checked, "https://", "http://")) 'auto
                End If

                If rbAutoRun.Checked Then
                    .runAs = clsConfig.eRunAs.withAutoStart
                ElseIf rbService.Checked Then
                    .runAs = clsConfig.eRunAs.asService
                Else
                    .runAs = clsConfig.eRunAs.manuell
                End If

            End With

            ' Config was already changed in memory above, so an exception from here on still
            ' leaves those in-memory values changed.
            saveConfig(Config)

            'Wenn dife Run-As Options geändert wurde, dann
            'aktuallisiere den Autostart
            If runAs <> Config.runAs Then
                Try
                    ' Any move away from autorun deletes the Run entry, and a move to autorun
                    ' creates it. A failure only shows a message and does not stop the save.
                    setAutostart(rbAutoRun.Checked)
                Catch ex As Exception
                    MsgBox(String.Format("Autostart Eintrag konnte nicht {0} werden.", _
                                         IIf(rbAutoRun.Checked, "erstellt", "gelöscht")), _
                                        MsgBoxStyle.Critical)
                End Try

                ' The service start type is changed only when the service option was usable, that
                ' is, the service exists and the user is an admin.
                If rbService.Enabled Then
                    Try
                        If Config.runAs = clsConfig.eRunAs.asService Then
                            Config.serviceStartTyp("Automatic")
                        Else
                            Config.serviceStartTyp("Disabled")
                        End If
                    Catch ex As Exception
                        MsgBox(String.Format("Dienst konnte nicht {0} werden.", _
                                    IIf(Config.runAs = clsConfig.eRunAs.asService, "aktiviert", "deaktiviert")), _
                                    MsgBoxStyle.Critical)
                    End Try
                End If
            End If

            Me.Close()

        Catch ex As Exception
            ' Nothing was saved, so the dialog stays open instead of closing with OK.
            DialogResult = Windows.Forms.DialogResult.None
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.ToString, MsgBoxStyle.Critical, "Fehler beim Speichern der Config.ini")
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub setAutostart(ByVal AutostartEnable As Boolean)
        'Registry Eintrag für Autostart setzen

        Dim rks As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)

        If AutostartEnable Then
            ' The Run value holds the path of the entry assembly followed by " -autorun", and it
            ' is named after the assembly name.
            Dim RegEntry As String = Reflection.Assembly.GetEntryAssembly.Location
            RegEntry &= " -autorun"
            rks.SetValue(My.Application.Info.AssemblyName, RegEntry)
        Else
            ' Passing False means no exception is raised if the value does not exist.
            rks.DeleteValue(My.Application.Info.AssemblyName, False)
        End If

        rks.Close()

    End Sub

    ''' <summary>
    ''' Stops at the first failed check, so the message box shows only that one error. Upload and
    ''' download must not be empty. Upload, download and archive are each passed to ReturnRealDir,
    ''' and any exception from it is reported as a missing directory. The log-file directory is not
    ''' checked.
    ''' </summary>
    Private Function Validation_Dir() As Boolean

        Validation_Dir = True
        Dim Msg As String = ""

        If Validation_Dir And isLeer(tbUpload.Text) Then
            Msg = "Bitte geben Sie einen Upload-Verzeichnis an!"
            Validation_Dir = False
        End If
        If Validation_Dir And isLeer(tbDownload.Text) Then
            Msg = "Bitte geben Sie einen Download-Verzeichnis an!"
            Validation_Dir = False
        End If
        If Validation_Dir Then
            Try
                TLSyncClient.clsConfig.ReturnRealDir(tbUpload.Text)
            Catch ex As Exception
                Msg = "Das Upload-Verzeichnis existiert nicht!" & vbCrLf & vbCrLf & _
                        "Bitte geben Sie ein anderes Verzeichnis an oder erstellen Sie es."
                Validation_Dir = False
            End Try
        End If
        If Validation_Dir Then
            Try
                TLSyncClient.clsConfig.ReturnRealDir(tbDownload.Text)
            Catch ex As Exception
                Msg = "Das Download-Verzeichnis existiert nicht!" & vbCrLf & vbCrLf & _
                        "Bitte geben Sie ein anderes Verzeichnis an oder erstellen Sie es."
                Validation_Dir = False
            End Try
        End If
        If Validation_Dir Then
            Try
                TLSyncClient.clsConfig.ReturnRealDir(tbArchive.Text)
            Catch ex As Exception
                Msg = "Das Ablage-Verzeichnis existiert nicht!" & vbCrLf & vbCrLf & _
                                        "Bitte geben Sie ein anderes Verzeichnis an oder erstellen Sie es."
                Validation_Dir = False
            End Try
        End If

        If Not Validation_Dir Then
            MsgBox(Msg, MsgBoxStyle.Critical, "Fehler")
        End If

    End Function

    ''' <summary>
    ''' Checks run in a fixed order and the first failure sets the message. The order is system
    ''' name, a client number above 0, user name, then URL. The result is returned through the
    ''' function-name variable.
    ''' </summary>
    Private Function Validation_WebService() As Boolean

        Validation_WebService = True
        Dim Msg As String = ""

        If Validation_WebService And isLeer(tbVDirName.Text) Then
            Msg = "Bitte geben Sie Ihren Systemnamen ein!"
            Validation_WebService = False
        End If
        ' "unbekannt" and an empty box evaluate to 0 here.
        If Validation_WebService And Val(tbMandanNr.Text) <= 0 Then
            Msg = "Der Systemnamen konnte nicht gefunden werden."
            Validation_WebService = False
        End If

        If Validation_WebService And isLeer(tbUser.Text) Then
            Msg = "Bitte geben Sie einen Benutzernamen an!"
            Validation_WebService = False
        End If

        If Validation_WebService And isLeer(tbWebServiceURL.Text) Then
            Msg = "Bitte geben Sie URL zum WebService an!"
            Validation_WebService = False
        End If

        If Not Validation_WebService Then
            MsgBox(Msg, MsgBoxStyle.Critical, "Fehler")
        End If

    End Function

    ''' <summary>
    ''' Handles both test buttons. The user does not need to save first, because it logs in with the
    ''' values currently in the form.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click, btnTest2.Click
        If Not Validation_WebService() Then Exit Sub

        Try
            Cursor = Cursors.WaitCursor
            Dim Password As String
            If tbPassword.Text = "tbPassword" Then
                ' When the box still holds the placeholder, the stored password is sent instead of
                ' hashing the placeholder text.
                Password = Config.Password  'bereits MD5 Code
            Else
                Password = Config.MD5CryptPassword(tbPassword.Text)
            End If

            Dim sReply As String

            ' The user name is sent in lower case. "unbekannt" or an empty number box gives 0.
            sReply = LoginTest(Config _
                             , tbVDirName.Text _
                             , CLng(Val(tbMandanNr.Text)) _
                             , tbUser.Text.ToLower _
                             , Password _
                             , tbSessionPrefix.Text _
                             , tbSyncTarget.Text _
                             , tbWebServiceURL.Text _
                             )

            Try
                Dim oSyncTL As clsESyncTL = TLSyncClient.modSync.GetSyncTLFromString(Config, sReply, tbWebServiceURL.Text)
                ' A reply is treated as a status only when its first command is a clsEStatus.
                ' Anything else is shown as raw reply text.
                If oSyncTL.SyncBody.CommandList.Count > 0 AndAlso TypeOf oSyncTL.SyncBody.CommandList.GetByIndex(0) Is TLSyncClient.clsEStatus Then
                    Dim EStatus As clsEStatus = CType(oSyncTL.SyncBody.CommandList.GetByIndex(0), clsEStatus)
                    ' Val turns the status data into its leading number, so data that does not
                    ' start with a number shows as 0.
                    MsgBox("Status " & Val(EStatus.Data) & " - " & EStatus.DataBez & vbCrLf & vbCrLf & EStatus.Text, _
                                MsgBoxStyle.Information, "WebService TLSync")
                Else
                    MsgBox(sReply, MsgBoxStyle.Exclamation, "WebService TLSync")
                End If
            Catch ex As Exception
                ' Parsing failures show the raw reply together with the exception. The outer Catch
                ' handles failures of the login call itself.
                MsgBox(sReply & vbCrLf & vbCrLf & ex.ToString, MsgBoxStyle.Critical, ex.Message)
            End Try

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.ToString, MsgBoxStyle.Critical, "WebService TLSync")
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

#End Region

#Region "Allgemeine Parameter"

    Private Sub tbVDirName_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbVDirName.Leave

        If isLeer(tbVDirName.Text) Then Exit Sub

        Dim MandanNr As Long

        ' The URL is refreshed first so that, in auto mode, ReadMandantNr queries the URL built
        ' from the newly entered system name.
        Refresh_WebServiceURL()
        MandanNr = ReadMandantNr(Config, tbVDirName.Text, tbWebServiceURL.Text)

        If MandanNr > 0 Then
            tbMandanNr.Text = CStr(MandanNr)
            tbMandanNr.BackColor = Color.FromKnownColor(KnownColor.Control)
            tbMandanNr.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
            ' For example, number 42 and user "meier" give the sync target "42_MEIER".
            tbSyncTarget.Text = Trim(tbMandanNr.Text) & "_" & Trim(tbUser.Text.ToUpper)
        Else
            ' The red "unbekannt" marks a failed lookup. Save and Test reject it, because Val
            ' reads it as 0.
            tbMandanNr.Text = "unbekannt"
            tbMandanNr.BackColor = Color.FromKnownColor(KnownColor.Control)
            tbMandanNr.ForeColor = Color.Red
        End If

    End Sub

    ''' <summary>
    ''' Also wired to tbUser, so editing either box rebuilds the auto URL from the current system
    ''' name.
    ''' </summary>
    Private Sub tbVDirName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbVDirName.TextChanged, tbUser.TextChanged

        Refresh_WebServiceURL()

    End Sub

    Private Sub tbUser_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbUser.TextChanged, tbUser.Leave

        ' Runs on every keystroke and again on Leave. While the number box reads "unbekannt", the
        ' result is "unbekannt_" plus the upper-cased user name.
        tbSyncTarget.Text = Trim(tbMandanNr.Text) & "_" & Trim(tbUser.Text.ToUpper)

    End Sub

#End Region

#Region "Verzeichnisse"

    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click

        ' All four folder buttons share one dialog. Each sets its own description, and the path
        ' picked last stays preselected. Cancelling leaves the box unchanged.
        FolderBrowserDialog1.Description = "Wählen Sie ein Upload-Verzeichnis aus!" & vbCrLf & _
                                            "Hier werden die Dateien AN Lorbevik gesucht."
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            tbUpload.Text = FolderBrowserDialog1.SelectedPath
        End If

    End Sub

    Private Sub btnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click

        FolderBrowserDialog1.Description = "Wählen Sie ein Download-Verzeichnis aus!" & vbCrLf & _
                                            "Hier werden die Dateien VON Lorbevik gespeichert."
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            tbDownload.Text = FolderBrowserDialog1.SelectedPath
        End If

    End Sub

    Private Sub btnLogFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogFiles.Click

        FolderBrowserDialog1.Description = "Wählen Sie ein Verzeichnis für die Log-Files aus!"
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            tbLogFiles.Text = FolderBrowserDialog1.SelectedPath
        End If

    End Sub

    Private Sub btnArchive_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnArchive.Click

        FolderBrowserDialog1.Description = "Wählen Sie ein Ablage-Verzeichnis aus!" & vbCrLf & _
                                            "Hier werden die verarbeiteten Dateien gespeichert."
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            tbArchive.Text = FolderBrowserDialog1.SelectedPath
        End If


    End Sub

#End Region

#Region "Connection / Web Service"


    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click

        ' Closes without writing anything to Config.
        Me.Close()

    End Sub

    Private Sub cmbWebServiceURL_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbWebServiceURL.SelectedIndexChanged

        Refresh_WebServiceURL()

    End Sub

    ''' <summary>
    ''' Remembers the last manually entered URL, so switching SSL or the URL mode back to manual
    ''' restores it instead of the auto URL.
    ''' </summary>
    Private _sWebServiceURL As String
    Private Sub Refresh_WebServiceURL()

        ' The URL box is editable only when the combo index equals the manual mode value. In auto
        ' mode the text is always computed, so it cannot be edited.
        tbWebServiceURL.Enabled = (cmbWebServiceURL.SelectedIndex = clsConfig.eURLMode.manuell)

        If tbWebServiceURL.Enabled Then
            If cbSSL.Checked Then
                _sWebServiceURL = _sWebServiceURL.Replace("http://", "https://")
            Else
                _sWebServiceURL = _sWebServiceURL.Replace("https://", "http://")
            End If
            tbWebServiceURL.Text = _sWebServiceURL
        Else
            tbWebServiceURL.Text = Config.WebServiceURL_Auto(CStr(IIf(cbSSL.Checked, "https://", "")), tbVDirName.Text)
        End If

    End Sub

    Private Sub cbSSL_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbSSL.CheckedChanged

        Refresh_WebServiceURL()
    End Sub

    Private Sub tbWebServiceURL_LostFocus(sender As Object, e As System.EventArgs) Handles tbWebServiceURL.LostFocus

        If tbWebServiceURL.Enabled Then
            _sWebServiceURL = tbWebServiceURL.Text
            If _sWebServiceURL.Length > 0 AndAlso Strings.Left(_sWebServiceURL, 4) <> "http" Then
                _sWebServiceURL = "http://" & _sWebServiceURL
            End If
            tbWebServiceURL.Text = _sWebServiceURL
            ' Aligns the checkbox with the typed scheme. If this changes its state, CheckedChanged
            ' reruns Refresh_WebServiceURL on the value just stored.
            cbSSL.Checked = (InStr(_sWebServiceURL, "https://") = 1)
        End If
    End Sub


#End Region

End Class
