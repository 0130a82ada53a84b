/*
 * Modal prompt for installation media with Retry and Cancel, which also watches Windows
 * device-change messages. When any volume arrives, its drive root is stored in NewVolume and the
 * dialog closes with Retry, so the caller can try again on that drive. After a Retry click,
 * NewVolume is empty, because it is cleared each time the form becomes visible. GetCDDrives lists
 * the roots of the drives the system reports as CD-ROM.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using Galtarix.RENLETEC.Configuration;

namespace Galtarix.AscentCapture.UserInterface
{
	/// <summary>
	/// This dialog displays when we ask the user to insert the installation CD
	/// and allows the user to change drives by inserting the CD in a new drive.
	/// </summary>
	public class InsertInstallMediaForm : System.Windows.Forms.Form
	{
		#region Overriden Method
		// kernel32's GetDriveTypeA done with .NET: the DriveType values are the DRIVE_* codes.
		static int GetDriveTypeA(string nDrive)
		{
			try
			{
				return (int)new System.IO.DriveInfo(nDrive).DriveType;
			}
			catch (ArgumentException)
			{
				return 1; // DRIVE_NO_ROOT_DIR
			}
		}

		protected override void WndProc(ref System.Windows.Forms.Message m)
		{
			if(m.Msg == WM_DEVICECHANGE)
			{
				if((int)m.WParam == DBT_DEVICEARRIVAL)
				{
					OnDeviceArrival(m);
				}
			}
			// Every message, including device changes, still goes to the default handling.
			base.WndProc (ref m);
		}
		#endregion

		#region private variables
		private System.Windows.Forms.Button cmdCancel;
		private System.Windows.Forms.Button cmdRetry;
		private System.Windows.Forms.Label lblMessage;
		#endregion

		#region Constants
		private const Int32 WM_DEVICECHANGE = 0x219;
		private const Int32 DBT_DEVICEARRIVAL = 0x8000;
		private const Int32 DBT_DEVTYP_VOLUME = 2;
		private const int DRIVE_CDROM = 5;
		#endregion

		private System.ComponentModel.Container components = null;

		private string m_strNewVolume = string.Empty;
		public InsertInstallMediaForm(string strTitle, string strMessage)
		{
			InitializeComponent();
			this.Text = strTitle;
			lblMessage.Text = strMessage;
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		public string NewVolume
		{
			get	{ return m_strNewVolume; }
		}

		public string[] GetCDDrives()
		{
			string strDrives = string.Empty;
			foreach(string strDrive in System.Environment.GetLogicalDrives())
			{
				if(DRIVE_CDROM == GetDriveTypeA(strDrive))
				{
					strDrives = strDrives + strDrive + ";";
				}
			}

			// When no drive matches, an empty array is returned instead of calling Substring with
			// a negative length. Otherwise the trailing ';' is dropped before splitting, so
			// 'D:\;E:\;' gives { 'D:\', 'E:\' }.
			if (strDrives.Length == 0)
			{
				return new string[0];
			}

			string strValue = strDrives.Substring(0, strDrives.Length - 1);
			return strValue.Split(new char[] {';'});
        }
        #region Windows Form Designer generated code
        private void InitializeComponent()
        {
            System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(InsertInstallMediaForm));
            this.cmdCancel = new System.Windows.Forms.Button();
            this.cmdRetry = new System.Windows.Forms.Button();
            this.lblMessage = new System.Windows.Forms.Label();
            tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            tableLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            resources.ApplyResources(tableLayoutPanel1, "tableLayoutPanel1");
            tableLayoutPanel1.Controls.Add(this.cmdCancel, 2, 0);
            tableLayoutPanel1.Controls.Add(this.cmdRetry, 0, 0);
            tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // cmdCancel
            // 
            resources.ApplyResources(this.cmdCancel, "cmdCancel");
            this.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.cmdCancel.Name = "cmdCancel";
            // 
            // cmdRetry
            // 
            resources.ApplyResources(this.cmdRetry, "cmdRetry");
            this.cmdRetry.DialogResult = System.Windows.Forms.DialogResult.Retry;
            this.cmdRetry.Name = "cmdRetry";
            // 
            // lblMessage
            // 
            resources.ApplyResources(this.lblMessage, "lblMessage");
            this.lblMessage.Name = "lblMessage";
            // 
            // InsertInstallMediaForm
            // 
            this.AcceptButton = this.cmdRetry;
            resources.ApplyResources(this, "$this");
            this.CancelButton = this.cmdCancel;
            this.Controls.Add(tableLayoutPanel1);
            this.Controls.Add(this.lblMessage);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "InsertInstallMediaForm";
            tableLayoutPanel1.ResumeLayout(false);
            tableLayoutPanel1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion

		public struct DEV_BROADCAST_VOLUME
		{
			public int dbcv_size;
			public int dbcv_devicetype;
			public int dbcv_reserved;
			public int dbcv_unitmask;
		};

		private void OnDeviceArrival(System.Windows.Forms.Message m)
		{
			// dbcv_devicetype sits at byte offset 4, after the size field. It is read alone first
			// because only volume broadcasts have the DEV_BROADCAST_VOLUME layout.
			int deviceType = Marshal.ReadInt32(m.LParam, 4);
			if(deviceType == DBT_DEVTYP_VOLUME)
			{
				DEV_BROADCAST_VOLUME vol = (DEV_BROADCAST_VOLUME) Marshal.PtrToStructure(m.LParam, 
					typeof(DEV_BROADCAST_VOLUME));

				int mask = vol.dbcv_unitmask; 
				// Bit i of the unit mask stands for drive letter 'A' + i, and the lowest set bit
				// wins. For example, mask 0x10 stops at i = 4 and gives 'E:\'. Any volume arrival
				// counts, not only a CD drive.
				for ( int i = 0; i < 26; ++i ) 
				{ 
					if (( mask & 0x01 ) != 0 ) 
					{ 
						int idx = 65 + i;
						m_strNewVolume = System.Convert.ToChar(idx).ToString() + ":\\";
						DialogResult = DialogResult.Retry;
						Close();
						return;
					} 
					mask >>= 1; 
				} 

			}
		}

		//Reset our 'result string' when this form becomes visible!
		protected override void OnVisibleChanged(System.EventArgs e)
		{
			if (this.Visible)
			{
				// Clearing the value on show keeps a volume from an earlier showing from being
				// read after this one.
				m_strNewVolume = string.Empty;
			}
			base.OnVisibleChanged(e);
		}
	}
}
