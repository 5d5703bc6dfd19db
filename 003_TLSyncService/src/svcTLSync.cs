using System;
using System.Collections;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Runtime.CompilerServices;
using System.ServiceProcess;
using System.Timers;
using Microsoft.VisualBasic.CompilerServices;
using TLSyncClient;

namespace TLSync_Service
{
	[DesignerGenerated]
	public class svcTLSync : ServiceBase, ifProtocoll
	{
		private clsConfig _oConfig;

		private clsLog _LogFile;

		private IContainer components;

		[AccessedThroughProperty("srvTimer")]
		private Timer _srvTimer;

		// Set by OnStop, so a tick that is still running doesn't switch polling on again.
		private bool _stopped;

		public svcTLSync()
		{
			this.InitializeComponent();
		}

		/// <summary>
		/// Read on first use and then cached, so edits to config.xml only take effect after a
		/// restart.
		/// </summary>
		private clsConfig Config
		{
			get
			{
				if (this._oConfig == null)
				{
					this._oConfig = modFunction.readConfig();
				}
				return this._oConfig;
			}
		}

		/// <summary>
		/// First access also loads Config, because the log folder comes from it.
		/// </summary>
		private clsLog LogFile
		{
			get
			{
				if (this._LogFile == null)
				{
					this._LogFile = new clsLog(this.Config.LogFileDir);
				}
				return this._LogFile;
			}
		}

		protected override void OnStart(string[] args)
		{
			// Only a reply whose first command is status 200 clears it.
			bool abort = true;
			if (this.Config.MandantNr > 0L)
			{
				if (this.Config.runAs == clsConfig.eRunAs.asService)
				{
					this.Logged("TLSync-Service Start ...", EventLogEntryType.Information);
					string reply = "";
					try
					{
						ifProtocoll protocol = this;
						reply = modSync.SyncTest(this.Config, ref protocol);
						clsESyncTL sync = modSync.GetSyncTLFromString(this.Config, reply, null);
						// Only the first command is checked. Any other reply shape is logged whole
						// as a failed test.
						if (sync.SyncBody.CommandList.Count > 0 && sync.SyncBody.CommandList.GetByIndex(0) is clsEStatus)
						{
							clsEStatus status = (clsEStatus)sync.SyncBody.CommandList.GetByIndex(0);
							string details = modFunction.Concatenate("Status " + ((int)status.Data).ToString() + " - " + status.DataBez(), status.Text, ": ");
							if ((int)status.Data == 200)
							{
								abort = false;
								this.AddLog("Verbindungstest erfolgreich!", details, clsLog.MsgType.Information);
							}
							else
							{
								this.AddLog("Fehler bei Verbindungstest!", details, clsLog.MsgType.Fehler);
							}
						}
						else
						{
							this.AddLog("Fehler bei Verbindungstest!", reply, clsLog.MsgType.Fehler);
						}
					}
					catch (Exception ex)
					{
						this.AddLog("Fehler bei Verbindungstest!", reply + "\r\n\r\n" + ex.ToString(), clsLog.MsgType.Fehler);
					}
					// Polling continues only after a successful connection test.
					this.srvTimer.Enabled = !abort;
					if (abort)
					{
						this.Logged("TLSync-Service abgebrochen - Details: " + this.LogFile.FullFileName, EventLogEntryType.Information);
					}
					else
					{
						this.Logged("Timer1.Enabled = " + this.srvTimer.Enabled.ToString(), EventLogEntryType.Information);
					}
				}
				else
				{
					this.Logged("TLSync-Service nicht gestartet - TLSync ausführen per: " + this.Config.runAs.ToString(), EventLogEntryType.Warning);
				}
			}
			else
			{
				this.Logged("TLSync-Service nicht gestartet - bitte config.xml prüfen", EventLogEntryType.Warning);
			}
			if (abort)
			{
				// Any failed precondition (MandantNr <= 0, wrong runAs, failed test) stops the
				// service again.
				this.Stop();
			}
		}

		protected override void OnStop()
		{
			this._stopped = true;
			this.srvTimer.Enabled = false;
			this.Logged("TLSync-Service Stoped", EventLogEntryType.Information);
		}

		private void srvTimer_Elapsed(object sender, ElapsedEventArgs e)
		{
			// Paused while a file is handled so ticks never overlap. The finally block re-enables
			// it, even after an error, unless the service has stopped meanwhile.
			this.srvTimer.Enabled = false;
			try
			{
				DirectoryInfo uploadDir = new DirectoryInfo(clsConfig.ReturnRealDir(this.Config.UploadDir));
				FileInfo oldest = null;
				// Picks the single file with the oldest LastWriteTimeUtc. On a tie the first
				// one enumerated wins. With no files the tick does nothing.
				foreach (FileInfo candidate in uploadDir.GetFiles("*.xml"))
				{
					if (oldest == null || DateTime.Compare(oldest.LastWriteTimeUtc, candidate.LastWriteTimeUtc) > 0)
					{
						oldest = candidate;
					}
				}
				if (oldest != null)
				{
					try
					{
						// Open and close at once to see whether another process still holds the
						// file. An IOException skips it until the next tick.
						oldest.Open(FileMode.Open).Close();
						// This path always uploads, so SyncReply is used.
						this.RunSync(true, oldest);
					}
					catch (IOException)
					{
						this.AddLog("Open faild", "", clsLog.MsgType.Information);
					}
				}
			}
			catch (Exception ex)
			{
				// Full details go to the log file; the event log only gets the log file's path.
				this.AddLog("Fehler beim Ausführen von TLSync-Service!", ex.ToString(), clsLog.MsgType.Debug);
				this.Logged("Fehler beim Ausführen von TLSync-Service!\r\n" + this.LogFile.FullFileName, EventLogEntryType.Error);
			}
			finally
			{
				this.srvTimer.Enabled = !this._stopped;
			}
		}

		/// <summary>
		/// pUpload selects SyncReply (true) or SyncStart (false).
		/// </summary>
		private void RunSync(bool pUpload, FileInfo pFileInfo)
		{
			try
			{
				this.AddLog("Synchronisation gestartet " + pFileInfo.Name, "", clsLog.MsgType.Debug);
				string reply;
				ifProtocoll protocol = this;
				if (pUpload)
				{
					reply = modSync.SyncReply(this.Config, pFileInfo, ref protocol);
				}
				else
				{
					reply = modSync.SyncStart(this.Config, pFileInfo, ref protocol);
				}
				clsESyncTL sync = modSync.GetSyncTLFromString(this.Config, reply, null);
				bool saveReply = true;
				// The reply is saved unless MsgID is 0 and the reply holds just one command, a
				// status. A MsgID-0 reply with no commands is logged as unknown and still
				// saved.
				if (sync.SyncHdr.MsgID == 0L)
				{
					if (sync.SyncBody.CommandList.Count > 0)
					{
						foreach (DictionaryEntry entry in sync.SyncBody.CommandList)
						{
							if (entry.Value is clsEStatus)
							{
								clsEStatus status = (clsEStatus)entry.Value;
								clsLog.MsgType type = clsLog.MsgType.Information;
								string message;
								int code = (int)status.Data;
								// 403 is checked before the general 4xx branch so it is logged
								// as Berechtigung. Example: 404 -> Fehler, 503 -> Server error.
								if (code < 400)
								{
									type = clsLog.MsgType.Information;
									message = "==-- STATUS - Information --==";
								}
								else if (code == 403)
								{
									type = clsLog.MsgType.Berechtigung;
									message = "==-- STATUS - Zugriff verweigert --==";
								}
								else if (code < 500)
								{
									type = clsLog.MsgType.Fehler;
									message = "==-- STATUS - Fehler --==";
								}
								else
								{
									type = clsLog.MsgType.Fehler;
									message = "==-- STATUS - Server Fehler --==";
								}
								this.AddLog(message, "Status " + status.DataBez() + "\r\n\r\n" + status.Text, type);
								saveReply = false;
								// Only the first status command is logged.
								break;
							}
						}
						// Extra commands besides the status still carry data, so the reply is
						// kept.
						saveReply |= (sync.SyncBody.CommandList.Count > 1);
					}
					else
					{
						this.AddLog("==-- Unknown Error --==", reply, clsLog.MsgType.Fehler);
					}
				}
				if (saveReply)
				{
					FileInfo savedFile = new FileInfo(sync.SaveFile(clsConfig.ReturnRealDir(this.Config.DownloadDir)));
					this.AddLog("Empfangen: " + savedFile.Name, savedFile.FullName + " gespeichert", clsLog.MsgType.Information);
				}
			}
			catch (Exception ex)
			{
				this.AddLog(ex.Message, ex.ToString(), clsLog.MsgType.Fehler);
			}
			finally
			{
				// An End entry always closes the run, even after an exception.
				this.AddLog("Synchronisation beendet", "", clsLog.MsgType.Ende);
			}
		}

		public void Set_ConnectIcon(ifProtocoll.eConnect pConn)
		{
		}

		/// <summary>
		/// Falls back to the event log if the file write fails. Only Information, Warnung and Berechtigung
		/// map to their own entry types; every other type becomes Information.
		/// </summary>
		public void AddLog(string pMessage, string pDetails, clsLog.MsgType pType)
		{
			clsLogEntry logEntry = new clsLogEntry("Service", DateTime.Now, pMessage, pDetails, pType);
			try
			{
				this.LogFile.WriteFile(logEntry);
			}
			catch (Exception)
			{
				EventLogEntryType eventType = EventLogEntryType.Information;
				switch (pType)
				{
				case clsLog.MsgType.Information:
					eventType = EventLogEntryType.Information;
					break;
				case clsLog.MsgType.Warnung:
					eventType = EventLogEntryType.Warning;
					break;
				case clsLog.MsgType.Berechtigung:
					eventType = EventLogEntryType.FailureAudit;
					break;
				default:
					eventType = EventLogEntryType.Information;
					break;
				}
				this.Logged(pMessage + "\r\n" + pDetails, eventType);
			}
		}

		private void Logged(string pMessage, EventLogEntryType pType = EventLogEntryType.Information)
		{
			// Binds to this service's EventLog property, so entries use the service name as
			// source.
			EventLog.WriteEntry(pMessage, pType);
		}

		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && this.components != null)
				{
					this.components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		[DebuggerNonUserCode]
		[MTAThread]
		public static void Main()
		{
			ServiceBase.Run(new ServiceBase[]
			{
				new svcTLSync()
			});
		}

		[DebuggerStepThrough]
		private void InitializeComponent()
		{
			this.srvTimer = new Timer();
			this.srvTimer.BeginInit();
			// Off until OnStart's connection test answers 200.
			this.srvTimer.Enabled = false;
			this.ServiceName = "TLSync Service";
			this.srvTimer.EndInit();
		}

		/// <summary>
		/// Assigning a new timer moves the Elapsed handler to it.
		/// </summary>
		internal virtual Timer srvTimer
		{
			get
			{
				return this._srvTimer;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				ElapsedEventHandler handler = new ElapsedEventHandler(this.srvTimer_Elapsed);
				if (this._srvTimer != null)
				{
					this._srvTimer.Elapsed -= handler;
				}
				this._srvTimer = value;
				if (this._srvTimer != null)
				{
					this._srvTimer.Elapsed += handler;
				}
			}
		}
	}
}
