Imports TLSyncClient

''' <summary>
''' What the tests share: the address of the web-service stand-in that build-and-test.sh starts, and
''' config.xml in the machine's shared folder, put back as it was when a test ends.
''' </summary>
Public Class TestEnvironment
    Implements IDisposable

    Public Shared ReadOnly URL As String = If(Environment.GetEnvironmentVariable("TLSYNC_URL"), "http://127.0.0.1:18080/tlsync/")

    Public ReadOnly ConfigFile As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Lorbevik", "TLSync", "config.xml")
    Private ReadOnly Saved As Byte()

    Public Sub New()
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(ConfigFile))
        If IO.File.Exists(ConfigFile) Then
            Saved = IO.File.ReadAllBytes(ConfigFile)
            IO.File.Delete(ConfigFile)
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Saved Is Nothing Then
            IO.File.Delete(ConfigFile)
        Else
            IO.File.WriteAllBytes(ConfigFile, Saved)
        End If
    End Sub

    Public Shared Function NewDir() As String
        Return IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName)).FullName
    End Function

    ''' <summary>praxis-a (7) with user mueller, or praxis-b (8) with user schmidt; password "geheim".</summary>
    Public Shared Function NewConfig(Optional pMandantNr As Long = 7) As clsConfig
        Dim Config As New clsConfig
        Config.WebServiceURL = URL
        Config.MandantNr = pMandantNr
        Config.VDirName = If(pMandantNr = 8, "praxis-b", "praxis-a")
        Config.User = If(pMandantNr = 8, "schmidt", "mueller")
        Config.PasswordSet("geheim")
        Config.SessionPrefix = "TL"
        Config.SyncTarget = pMandantNr & "_" & Config.User.ToUpper
        Config.UploadDir = NewDir()
        Config.DownloadDir = NewDir()
        Config.ArchiveDir = NewDir()
        Config.LogFileDir = NewDir()
        Return Config
    End Function

End Class
