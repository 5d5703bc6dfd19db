''' <summary>
''' Checks how clsConfig fills in its defaults, stores its settings in config.xml and reads them
''' back, hashes the password, and resolves service addresses and folders. Each test has its own
''' TestEnvironment, which removes config.xml first and restores it on Dispose, so readConfig with
''' no saved settings finds no file.
''' </summary>
Public Class ConfigTests
    Implements IDisposable

    Private ReadOnly Machine As New TestEnvironment

    Public Sub Dispose() Implements IDisposable.Dispose
        Machine.Dispose()
    End Sub

    <Fact>
    Public Sub WithoutConfigFileReadConfigGivesDefaults()
        Dim Config As clsConfig = readConfig()
        Assert.Equal(-1L, Config.MandantNr)
        Assert.Equal("", Config.UploadDir)
        Assert.Equal(clsConfig.eRunAs.manuell, Config.runAs)
        Assert.True(Config.Intervall > 0)
        Assert.True(Config.WebServiceURL_isAuto)
    End Sub

    <Fact>
    Public Sub SavedConfigReadsBack()
        Dim Config As New clsConfig
        Config.MandantNr = 7
        Config.VDirName = "praxis-a"
        Config.User = "mueller"
        Config.PasswordSet("geheim")
        Config.UploadDir = "/tmp/up"
        Config.WebServiceURL = "http://127.0.0.1:8080/tlsync/"
        Config.Intervall = 1234
        saveConfig(Config)

        Dim Back As clsConfig = readConfig()
        Assert.Equal(7L, Back.MandantNr)
        Assert.Equal("praxis-a", Back.VDirName)
        Assert.Equal("mueller", Back.User)
        ' The stored password is already the hex MD5 of the plain text, so it is compared with the
        ' hash rather than with "geheim".
        Assert.Equal(Config.MD5CryptPassword("geheim"), Back.Password)
        Assert.Equal("/tmp/up", Back.UploadDir)
        Assert.Equal(1234, Back.Intervall)
        ' A full address is not auto mode, so WebServiceURL_Get returns it unchanged.
        Assert.False(Back.WebServiceURL_isAuto)
        Assert.Equal("http://127.0.0.1:8080/tlsync/", Back.WebServiceURL_Get)
    End Sub

    <Fact>
    Public Sub PasswordIsKeptAsMD5AndEncodedWithTheSeed()
        Dim Config As New clsConfig
        Config.PasswordSet("geheim")
        Assert.Equal("e844731b60d40c766eac2cf7637b5c1b", Config.Password)
        ' The seed is appended in decimal to the stored hex hash, and the result is hashed again:
        ' seed 17 gives MD5 of the hash followed by "17".
        Assert.Equal(Config.MD5CryptPassword(Config.Password & "17"), Config.EncodeMD5Password(Config.Password, 17))
    End Sub

    <Fact>
    Public Sub AutoURLFollowsTheSystemName()
        Dim Config As New clsConfig
        Config.WebServiceURL = "https://"
        Config.VDirName = "praxis-a"
        Assert.Equal("https://www.lorbevik.example/webservices/praxis-a/", Config.WebServiceURL_Get)
        ' A blank prefix falls back to http.
        Assert.StartsWith("http://", Config.WebServiceURL_Auto("", "praxis-a"))
    End Sub

    <Fact>
    Public Sub ReturnRealDirForNamedBlankAndMissingFolders()
        Dim Dir As String = TestEnvironment.NewDir()
        Assert.Equal(Dir & Path.DirectorySeparatorChar, clsConfig.ReturnRealDir(Dir))
        Assert.True(Directory.Exists(clsConfig.ReturnRealDir("")))
        ' A named folder that does not exist throws instead of being created.
        Assert.ThrowsAny(Of Exception)(Function() clsConfig.ReturnRealDir(Path.Combine(Dir, "fehlt")))
    End Sub

End Class
