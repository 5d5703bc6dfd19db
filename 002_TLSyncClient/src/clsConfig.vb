Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Principal
Imports System.Text
Imports System.Xml.Serialization

''' <summary>
''' The settings kept in config.xml (modFunction.readConfig/saveConfig) and the control of the
''' Windows service "TLSync Service" through the sc command.
''' </summary>
Public Class clsConfig

    Public Enum eRunAs
        manuell
        withAutoStart
        asService
    End Enum

    ''' <summary>
    ''' The order of the items in the options dialog's combo box.
    ''' </summary>
    Public Enum eURLMode
        auto = 0
        manuell = 1
    End Enum

    Public Const SERVICE_NAME As String = "TLSync Service"

    Public UploadDir As String = ""
    Public DownloadDir As String = ""
    Public ArchiveDir As String = ""
    Public LogFileDir As String = ""
    'Systemname der Praxis
    Public VDirName As String = ""
    Public User As String = ""
    'MD5 des Passworts als Hex
    Public Password As String = ""
    Public SessionPrefix As String = ""
    Public SyncTarget As String = ""
    'Im Auto-Modus leer, "http://" oder "https://"
    Public WebServiceURL As String = ""
    'Negativ: keine config.xml
    Public MandantNr As Long = -1
    'Auto-Run in ms
    Public Intervall As Integer = 60000
    Public runAs As eRunAs = eRunAs.manuell

#Region "Passwort"

    Public Sub PasswordSet(ByVal pPassword As String)
        Me.Password = MD5CryptPassword(pPassword)
    End Sub

    Public Function MD5CryptPassword(ByVal pPassword As String) As String
        Using MD5 As MD5 = MD5.Create
            Dim Hex As New StringBuilder
            For Each B As Byte In MD5.ComputeHash(Encoding.UTF8.GetBytes(pPassword))
                Hex.Append(B.ToString("x2"))
            Next
            Return Hex.ToString
        End Using
    End Function

    ''' <summary>
    ''' The stored MD5 hashed together with the seed the server handed out for this session code.
    ''' </summary>
    Public Function EncodeMD5Password(ByVal pMD5Password As String, ByVal pSeed As Integer) As String
        Return MD5CryptPassword(pMD5Password & pSeed.ToString)
    End Function

#End Region

#Region "WebService URL"

    Public ReadOnly Property WebServiceURL_isAuto() As Boolean
        Get
            Return isLeer(WebServiceURL) OrElse WebServiceURL = "http://" OrElse WebServiceURL = "https://"
        End Get
    End Property

    Public ReadOnly Property WebServiceURL_Get() As String
        Get
            If WebServiceURL_isAuto Then
                Return WebServiceURL_Auto(WebServiceURL, VDirName)
            End If
            Return WebServiceURL
        End Get
    End Property

    ''' <summary>
    ''' The service's address for a system name; a blank prefix means http.
    ''' </summary>
    Public Function WebServiceURL_Auto(ByVal pPrefix As String, ByVal pVDirName As String) As String
        Return NVL(pPrefix, "http://") & "www.lorbevik.example/webservices/" & Trim(pVDirName) & "/"
    End Function

#End Region

#Region "Verzeichnisse"

    ''' <summary>
    ''' The folder as an absolute path ending in a separator. A blank folder gives the folder of
    ''' config.xml; a named folder that does not exist throws.
    ''' </summary>
    Public Shared Function ReturnRealDir(ByVal pDir As String) As String
        If isLeer(pDir) Then
            pDir = configPath
        End If
        Dim Dir As New DirectoryInfo(pDir)
        If Not Dir.Exists Then
            Throw New DirectoryNotFoundException("Verzeichnis '" & pDir & "' nicht gefunden!")
        End If
        Dim RealDir As String = Dir.FullName
        If Not (RealDir.EndsWith("\") OrElse RealDir.EndsWith(Path.DirectorySeparatorChar)) Then
            RealDir &= Path.DirectorySeparatorChar
        End If
        Return RealDir
    End Function

#End Region

#Region "Dienst"

    <XmlIgnore()> Public ReadOnly Property isAdmin() As Boolean
        Get
            Return New WindowsPrincipal(WindowsIdentity.GetCurrent).IsInRole(WindowsBuiltInRole.Administrator)
        End Get
    End Property

    ''' <summary>
    ''' Runs Windows' sc command for the service; gives its exit code and its output, -1 when sc
    ''' does not answer.
    ''' </summary>
    Private Function ServiceControl(ByVal pArguments As String, Optional ByRef pOutput As String = "") As Integer
        Try
            Dim Info As New ProcessStartInfo("sc", pArguments)
            Info.UseShellExecute = False
            Info.RedirectStandardOutput = True
            Info.CreateNoWindow = True
            Using SC As Process = Process.Start(Info)
                pOutput = SC.StandardOutput.ReadToEnd
                SC.WaitForExit()
                Return SC.ExitCode
            End Using
        Catch ex As Exception
            Return -1
        End Try
    End Function

    <XmlIgnore()> Public ReadOnly Property serviceAvailable() As Boolean
        Get
            Return ServiceControl("query """ & SERVICE_NAME & """") = 0
        End Get
    End Property

    <XmlIgnore()> Public ReadOnly Property serviceRunning() As Boolean
        Get
            Dim Output As String = ""
            Return ServiceControl("query """ & SERVICE_NAME & """", Output) = 0 AndAlso Output.Contains("RUNNING")
        End Get
    End Property

    Public Sub serviceStart()
        ServiceCommand("start """ & SERVICE_NAME & """")
    End Sub

    Public Sub serviceStop()
        ServiceCommand("stop """ & SERVICE_NAME & """")
    End Sub

    ''' <summary>
    ''' "Automatic" or "Disabled"; any other value sets the manual start.
    ''' </summary>
    Public Sub serviceStartTyp(ByVal pStartTyp As String)
        Dim StartTyp As String = "demand"
        Select Case pStartTyp
            Case "Automatic"
                StartTyp = "auto"
            Case "Disabled"
                StartTyp = "disabled"
        End Select
        ServiceCommand("config """ & SERVICE_NAME & """ start= " & StartTyp)
    End Sub

    Private Sub ServiceCommand(ByVal pArguments As String)
        Dim Output As String = ""
        If ServiceControl(pArguments, Output) <> 0 Then
            Throw New TLSyncException("sc " & pArguments & ": " & Output)
        End If
    End Sub

#End Region

End Class
