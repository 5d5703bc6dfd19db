using System;
using System.ComponentModel;
using System.Configuration.Install;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.ServiceProcess;

namespace TLSync_Service
{
	/// <summary>
	/// RunInstaller(true) lets installutil find this installer and run it when the assembly is
	/// installed or uninstalled.
	/// </summary>
	[RunInstaller(true)]
	public class ProjectInstaller : Installer
	{
		private IContainer components;
		[AccessedThroughProperty("ServiceProcessInstaller1")]
		private ServiceProcessInstaller _ServiceProcessInstaller1;
		[AccessedThroughProperty("ServiceInstaller1")]
		private ServiceInstaller _ServiceInstaller1;

		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components != null)
				{
					components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		/// <summary>
		/// The service runs as LocalSystem and is registered as Disabled, so it must be enabled by
		/// hand before it can start.
		/// </summary>
		[DebuggerStepThrough]
		private void InitializeComponent()
		{
			this.ServiceProcessInstaller1 = new ServiceProcessInstaller();
			this.ServiceInstaller1 = new ServiceInstaller();
			this.ServiceProcessInstaller1.Account = ServiceAccount.LocalSystem;
			this.ServiceProcessInstaller1.Password = null;
			this.ServiceProcessInstaller1.Username = null;
			this.ServiceInstaller1.Description = "TLSync - Lorbevik Synchronisationsagent";
			this.ServiceInstaller1.DisplayName = "TLSync Service";
			this.ServiceInstaller1.ServiceName = "TLSync Service";
			this.ServiceInstaller1.StartType = ServiceStartMode.Disabled;
			this.Installers.AddRange(new Installer[]
			{
				this.ServiceProcessInstaller1,
				this.ServiceInstaller1
			});
		}

		internal virtual ServiceProcessInstaller ServiceProcessInstaller1
		{
			get
			{
				return this._ServiceProcessInstaller1;
			}
			// Replacing the installer moves the AfterInstall handler: it is unhooked from the old
			// instance and hooked to the new one.
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				InstallEventHandler afterInstall = new InstallEventHandler(this.ServiceProcessInstaller1_AfterInstall);
				if (this._ServiceProcessInstaller1 != null)
				{
					this._ServiceProcessInstaller1.AfterInstall -= afterInstall;
				}
				this._ServiceProcessInstaller1 = value;
				if (this._ServiceProcessInstaller1 != null)
				{
					this._ServiceProcessInstaller1.AfterInstall += afterInstall;
				}
			}
		}

		internal virtual ServiceInstaller ServiceInstaller1
		{
			get
			{
				return this._ServiceInstaller1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				InstallEventHandler afterInstall = new InstallEventHandler(this.ServiceInstaller1_AfterInstall);
				InstallEventHandler afterUninstall = new InstallEventHandler(this.ServiceInstaller1_AfterUninstall);
				if (this._ServiceInstaller1 != null)
				{
					this._ServiceInstaller1.AfterInstall -= afterInstall;
					this._ServiceInstaller1.AfterUninstall -= afterUninstall;
				}
				this._ServiceInstaller1 = value;
				if (this._ServiceInstaller1 != null)
				{
					this._ServiceInstaller1.AfterInstall += afterInstall;
					this._ServiceInstaller1.AfterUninstall += afterUninstall;
				}
			}
		}

		public ProjectInstaller()
		{
			this.InitializeComponent();
		}

		private void ServiceInstaller1_AfterInstall(object sender, InstallEventArgs e)
		{
		}

		/// <summary>
		/// Removes the shared config.xml under CommonApplicationData\Lorbevik\TLSync once the
		/// service is removed. A missing file is skipped.
		/// </summary>
		private void ServiceInstaller1_AfterUninstall(object sender, InstallEventArgs e)
		{
			try
			{
				System.IO.FileInfo configFile = new System.IO.FileInfo(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\\Lorbevik\\TLSync\\config.xml");
				if (configFile.Exists)
				{
					configFile.Delete();
				}
			}
			catch (Exception)
			{
				// Errors are swallowed so that deleting the config can never make the uninstall
				// fail.
			}
		}

		private void ServiceProcessInstaller1_AfterInstall(object sender, InstallEventArgs e)
		{
		}
	}
}
