''' <summary>
''' clsConfig's control of the Windows service through sc: here the sc stand-in (stubs/sc) on the
''' PATH, which runs the service exe in mono-service.
''' </summary>
Public Class ServiceControlTests
    Implements IDisposable

    Private ReadOnly Machine As New TestEnvironment
    Private ReadOnly Config As clsConfig = TestEnvironment.NewConfig()

    ''' <summary>
    ''' Stops a service the test left running, so it does not outlive the test run.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Config.serviceRunning Then
            Config.serviceStop()
        End If
        Machine.Dispose()
    End Sub

    Private Shared Function SC(pArguments As String) As Integer
        Using Process As Process = Process.Start(New ProcessStartInfo("sc", pArguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Process.WaitForExit()
            Return Process.ExitCode
        End Using
    End Function

    <Fact>
    Public Sub ServiceIsStartedAndStoppedThroughSc()
        ' The service executable is taken from its project's build output, five folders above the
        ' test binaries.
        Dim Exe As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "003_TLSyncService", "src", "bin", "Debug", "net48", "TLSyncService.exe"))
        ' Processes started later, such as sc, inherit this new empty folder; the next assertion
        ' expects that no service exists yet.
        Environment.SetEnvironmentVariable("SC_STATE_DIR", TestEnvironment.NewDir())
        Assert.False(Config.serviceAvailable)

        Assert.Equal(0, SC("create ""TLSync Service"" binPath= " & Exe & " start= disabled"))
        Assert.True(Config.serviceAvailable)
        Assert.False(Config.serviceRunning)
        ' A service created with start disabled must fail to start, and ServiceCommand turns the
        ' non-zero exit code into a TLSyncException.
        Assert.Throws(Of TLSyncException)(Sub() Config.serviceStart())

        Config.runAs = clsConfig.eRunAs.asService
        saveConfig(Config)
        ' The start type is switched to automatic before starting, with the settings saved in
        ' service mode.
        Config.serviceStartTyp("Automatic")
        Config.serviceStart()
        Assert.True(Config.serviceRunning)
        Config.serviceStop()
        Assert.False(Config.serviceRunning)
    End Sub

End Class
