using System;
using System.Collections;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Runtime.CompilerServices;
using System.ServiceProcess;
using System.Timers;
using Microsoft.VisualBasic;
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
			// Holds "abort": only a reply whose first command is status 200 clears it.
			bool flag = true;
			if (this.Config.MandantNr > 0L)
			{
				if (this.Config.runAs == clsConfig.eRunAs.asService)
				{
					this.Logged("TLSync-Service Start ...", EventLogEntryType.Information);
					string pRes = "";
					try
					{
						clsConfig config = this.Config;
						ifProtocoll ifProtocoll = this;
						pRes = modSync.SyncTest(config, ref ifProtocoll);
						clsESyncTL sync = modSync.GetSyncTLFromString(this.Config, pRes, null);
						// Only the first command is checked. Any other reply shape is logged whole
						// as a failed test.
						if (sync.SyncBody.CommandList.Count > 0 && sync.SyncBody.CommandList.GetByIndex(0) is clsEStatus)
						{
							clsEStatus status = (clsEStatus)sync.SyncBody.CommandList.GetByIndex(0);
							string pDetails = modFunction.Concatenate("Status " + Conversions.ToString(Conversion.Val(status.Data)) + " - " + status.DataBez(), status.Text, ": ");
							if ((int)status.Data == 200)
							{
								flag = false;
								this.AddLog("Verbindungstest erfolgreich!", pDetails, clsLog.MsgType.Information);
							}
							else
							{
								this.AddLog("Fehler bei Verbindungstest!", pDetails, clsLog.MsgType.Fehler);
							}
						}
						else
						{
							this.AddLog("Fehler bei Verbindungstest!", pRes, clsLog.MsgType.Fehler);
						}
					}
					catch (Exception ex)
					{
						ProjectData.SetProjectError(ex);
						Exception ex2 = ex;
						this.AddLog("Fehler bei Verbindungstest!", pRes + "\r\n\r\n" + ex2.ToString(), clsLog.MsgType.Fehler);
						ProjectData.ClearProjectError();
					}
					// Polling continues only after a successful connection test.
					this.srvTimer.Enabled = !flag;
					if (flag)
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
			if (flag)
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
				FileInfo fileInfo = null;
				FileInfo[] files;
				checked
				{
					// Picks the single file with the oldest LastWriteTimeUtc. On a tie the first
					// one enumerated wins. With no files the tick does nothing.
					files = uploadDir.GetFiles("*.xml");
					FileInfo[] array = files;
					for (int i = 0; i < array.Length; i++)
					{
						FileInfo fileInfo2 = array[i];
						if (fileInfo == null || DateTime.Compare(fileInfo.LastWriteTimeUtc, fileInfo2.LastWriteTimeUtc) > 0)
						{
							fileInfo = fileInfo2;
						}
					}
				}
				if (fileInfo != null)
				{
					try
					{
						// Open and close at once to see whether another process still holds the
						// file. An IOException skips it until the next tick.
						fileInfo.Open(FileMode.Open).Close();
						// This path always uploads, so SyncReply is used.
						this.RunSync(true, fileInfo);
					}
					catch (IOException ex)
					{
						ProjectData.SetProjectError(ex);
						IOException ex2 = ex;
						this.AddLog("Open faild", "", clsLog.MsgType.Information);
						ProjectData.ClearProjectError();
					}
				}
			}
			catch (Exception ex3)
			{
				ProjectData.SetProjectError(ex3);
				Exception ex4 = ex3;
				// Full details go to the log file; the event log only gets the log file's path.
				this.AddLog("Fehler beim Ausführen von TLSync-Service!", ex4.ToString(), clsLog.MsgType.Debug);
				this.Logged("Fehler beim Ausführen von TLSync-Service!\r\n" + this.LogFile.FullFileName, EventLogEntryType.Error);
				ProjectData.ClearProjectError();
			}
			finally
			{
				this.srvTimer.Enabled = !this._stopped;
			}
		}

		/// <summary>
		/// pUpload selects SyncReply (true) or SyncStart (false).
		/// </summary>
		private void RunSync(bool pUpload, FileInfo pExtra)
		{
			try
			{
				this.AddLog("Synchronisation gestartet " + pExtra.Name, "", clsLog.MsgType.Debug);
				string text;
				if (pUpload)
				{
					clsConfig config = this.Config;
					ifProtocoll ifProtocoll = this;
					text = modSync.SyncReply(config, pExtra, ref ifProtocoll);
				}
				else
				{
					clsConfig config = this.Config;
					ifProtocoll ifProtocoll = this;
					text = modSync.SyncStart(config, pExtra, ref ifProtocoll);
				}
				clsESyncTL sync = modSync.GetSyncTLFromString(this.Config, text, null);
				bool flag = true;
				checked
				{
					// The reply is saved unless MsgID is 0 and the reply holds just one command, a
					// status. A MsgID-0 reply with no commands is logged as unknown and still
					// saved.
					if (sync.SyncHdr.MsgID == 0L)
					{
						if (sync.SyncBody.CommandList.Count > 0)
						{
							IDictionaryEnumerator enumerator = sync.SyncBody.CommandList.GetEnumerator();
							while (enumerator.MoveNext())
							{
								object current = enumerator.Current;
								DictionaryEntry dictionaryEntry = current == null ? default(DictionaryEntry) : (DictionaryEntry)current;
								if (dictionaryEntry.Value is clsEStatus)
								{
									clsEStatus status = (clsEStatus)dictionaryEntry.Value;
									clsLog.MsgType pType = clsLog.MsgType.Information;
									string pMessage;
									int code = (int)status.Data;
									// 403 is checked before the general 4xx branch so it is logged
									// as Berechtigung. Example: 404 -> Fehler, 503 -> Server error.
									if (code < 400)
									{
										pType = clsLog.MsgType.Information;
										pMessage = "==-- STATUS - Information --==";
									}
									else if (code == 403)
									{
										pType = clsLog.MsgType.Berechtigung;
										pMessage = "==-- STATUS - Zugriff verweigert --==";
									}
									else if (code < 500)
									{
										pType = clsLog.MsgType.Fehler;
										pMessage = "==-- STATUS - Fehler --==";
									}
									else
									{
										pType = clsLog.MsgType.Fehler;
										pMessage = "==-- STATUS - Server Fehler --==";
									}
									this.AddLog(pMessage, "Status " + status.DataBez() + "\r\n\r\n" + status.Text, pType);
									flag = false;
									// Only the first status command is logged.
									break;
								}
							}
							// Extra commands besides the status still carry data, so the reply is
							// kept.
							flag |= (sync.SyncBody.CommandList.Count > 1);
						}
						else
						{
							this.AddLog("==-- Unknown Error --==", text, clsLog.MsgType.Fehler);
						}
					}
					if (flag)
					{
						string text2 = sync.SaveFile(clsConfig.ReturnRealDir(this.Config.DownloadDir));
						FileInfo fileInfo = new FileInfo(text2);
						this.AddLog("Empfangen: " + fileInfo.Name, fileInfo.FullName + " gespeichert", clsLog.MsgType.Information);
					}
				}
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception ex2 = ex;
				this.AddLog(ex2.Message, ex2.ToString(), clsLog.MsgType.Fehler);
				ProjectData.ClearProjectError();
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
			clsLogEntry logEntry = new clsLogEntry("Service", DateAndTime.Now, pMessage, pDetails, pType);
			try
			{
				this.LogFile.WriteFile(logEntry);
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception ex2 = ex;
				EventLogEntryType pType2 = EventLogEntryType.Information;
				switch (pType)
				{
				case clsLog.MsgType.Information:
					pType2 = EventLogEntryType.Information;
					break;
				case clsLog.MsgType.Warnung:
					pType2 = EventLogEntryType.Warning;
					break;
				case clsLog.MsgType.Berechtigung:
					pType2 = EventLogEntryType.FailureAudit;
					break;
				default:
					pType2 = EventLogEntryType.Information;
					break;
				}
				this.Logged(pMessage + "\r\n" + pDetails, pType2);
				ProjectData.ClearProjectError();
			}
		}

		private void Logged(string pMessage, EventLogEntryType pType = EventLogEntryType.Information)
		{
			new EventLog();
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
				ElapsedEventHandler value2 = new ElapsedEventHandler(this.srvTimer_Elapsed);
				Timer timer = this._srvTimer;
				if (timer != null)
				{
					timer.Elapsed -= value2;
				}
				this._srvTimer = value;
				timer = this._srvTimer;
				if (timer != null)
				{
					timer.Elapsed += value2;
				}
			}
		}
	}
}
