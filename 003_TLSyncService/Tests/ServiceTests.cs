/*
 * Exercises the service's start, stop and timer-tick handlers end to end. Each test writes a full
 * configuration with modFunction.saveConfig, then calls svcTLSync's non-public handlers through
 * reflection and checks the timer state, the files in the upload, archive and download folders,
 * and the log. The constructor snapshots config.xml before anything else; Dispose stops polling,
 * disposes the service and then restores the snapshot or deletes the file.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using TLSync_Service;
using TLSyncClient;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>
/// The service's own code against the web-service stand-in and the sc stand-in (stubs/sc), which
/// build-and-test.sh puts on the PATH. config.xml is put back as it was after each test.
/// </summary>
public class ServiceTests : IDisposable
{
	readonly string configFile = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Lorbevik", "TLSync", "config.xml");
	/// <summary>
	/// Null when config.xml did not exist, which tells Dispose to delete the file rather than
	/// rewrite it.
	/// </summary>
	readonly byte[] saved;
	readonly clsConfig config = new clsConfig();
	readonly svcTLSync service;

	public ServiceTests()
	{
		Directory.CreateDirectory(Path.GetDirectoryName(configFile));
		saved = File.Exists(configFile) ? File.ReadAllBytes(configFile) : null;
		// readConfig keeps the run mode "service" only while sc knows the service.
		Process.Start(new ProcessStartInfo("sc", "create \"TLSync Service\" binPath= TLSyncService.exe") { UseShellExecute = false, RedirectStandardOutput = true }).WaitForExit();
		config.WebServiceURL = Environment.GetEnvironmentVariable("TLSYNC_URL") ?? "http://127.0.0.1:18080/tlsync/";
		config.MandantNr = 7;
		config.User = "mueller";
		config.PasswordSet("geheim");
		config.SessionPrefix = "SV";
		config.SyncTarget = "7_MUELLER";
		config.runAs = clsConfig.eRunAs.asService;
		// Fresh random folders per test, so Log()'s Single() and the download-folder checks see
		// only this test's files.
		config.UploadDir = NewDir();
		config.DownloadDir = NewDir();
		config.ArchiveDir = NewDir();
		config.LogFileDir = NewDir();
		service = new svcTLSync();
	}

	public void Dispose()
	{
		service.srvTimer.Enabled = false;
		service.Dispose();
		if (saved == null)
			File.Delete(configFile);
		else
			File.WriteAllBytes(configFile, saved);
	}

	static string NewDir()
	{
		return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName;
	}

	void Call(string method, params object[] args)
	{
		// A misspelt name makes GetMethod return null and fail here; exceptions thrown by the
		// handler arrive wrapped in TargetInvocationException.
		typeof(svcTLSync).GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(service, args);
	}

	string Log()
	{
		return File.ReadAllText(Directory.GetFiles(config.LogFileDir).Single());
	}

	string Upload(string name, int minutesAgo)
	{
		string file = Path.Combine(config.UploadDir, name);
		File.WriteAllText(file, "<SyncML xmlns=\"syncTL\"><SyncHdr><SessionID>" + Path.GetFileNameWithoutExtension(name) + "</SessionID><MsgID>1</MsgID></SyncHdr><SyncBody>" +
			"<Add><CmdID>1</CmdID><VEvent><UID>S-" + name + "</UID><DTStart>2027-06-01T08:00:00</DTStart></VEvent></Add>" +
			"<Delete><CmdID>2</CmdID><VEvent><UID>gibt-es-nicht</UID></VEvent></Delete></SyncBody></SyncML>");
		// Backdating sets the send order: "alt.xml" at 10 minutes ago goes before "neu.xml" at 1
		// minute ago.
		File.SetLastWriteTimeUtc(file, DateTime.UtcNow.AddMinutes(-minutesAgo));
		return file;
	}

	[Fact]
	public void OnStartWithAGoodConfigSwitchesPollingOnAndOnStopOff()
	{
		modFunction.saveConfig(config);
		// The string[] is wrapped in object[] so it reaches OnStart as its one argument instead of
		// being taken as the (empty) argument list.
		Call("OnStart", new object[] { new string[0] });
		Assert.True(service.srvTimer.Enabled);
		Assert.Contains("Information - Verbindungstest erfolgreich!: Status 200 - Success", Log());
		// A tick that runs on while the service stops leaves polling off.
		Call("OnStop");
		Call("srvTimer_Elapsed", null, null);
		Assert.False(service.srvTimer.Enabled);
	}

	[Fact]
	public void OnStartInRunModeManuellStopsWithoutPolling()
	{
		config.runAs = clsConfig.eRunAs.manuell;
		modFunction.saveConfig(config);
		string waiting = Upload("wartet.xml", 0);
		// Polling is already off before OnStart, so the later check shows OnStart did not switch
		// it on.
		Assert.False(service.srvTimer.Enabled);
		Call("OnStart", new object[] { new string[0] });
		Assert.False(service.srvTimer.Enabled);
		Assert.True(File.Exists(waiting));
	}

	[Fact]
	public void ATickSendsTheOldestFileAndSavesTheReply()
	{
		modFunction.saveConfig(config);
		Upload("alt.xml", 10);
		string newer = Upload("neu.xml", 1);
		Call("srvTimer_Elapsed", null, null);
		Assert.True(File.Exists(Path.Combine(config.ArchiveDir, "alt.xml")));
		// Only one file goes out per tick; the newer one stays waiting.
		Assert.True(File.Exists(newer));
		// The reply is named after the sent file plus "_0": alt.xml gives alt_0.xml.
		Assert.Equal("alt_0.xml", Path.GetFileName(Directory.GetFiles(config.DownloadDir).Single()));
		Assert.Contains("Information - Senden: alt.xml", Log());
	}

	[Fact]
	public void AReplyWithStatus403IsLoggedAndNotSaved()
	{
		config.PasswordSet("falsch");
		modFunction.saveConfig(config);
		Upload("abgelehnt.xml", 1);
		Call("srvTimer_Elapsed", null, null);
		Assert.Empty(Directory.GetFiles(config.DownloadDir));
		Assert.Contains("Berechtigung - ==-- STATUS - Zugriff verweigert --==: Status Forbidden", Log());
	}
}
