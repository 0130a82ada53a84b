/*
 * Hosts the capture service inside a Windows Forms window for testing, and implements IServiceUtil
 * so that log writes show up in two text boxes instead of real logs. Start creates a new
 * ACServiceImp, passing the form itself, and starts it. Stop, or disposing the form, stops that
 * instance and drops it. Validate connects over .NET Remoting HTTP to IValidate on localhost port
 * 2424 and shows any errors, or else any warnings, in a message box. Log writes from other threads
 * are queued onto the UI thread before the text boxes are touched.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.Remoting;

// use the following definition to suppress a warning that appears to be preventing
// refactorings the way we want them
#pragma warning disable 109

namespace Galtarix.ACService 
{
	/// <summary>
	/// Form for testing and debugging the ACService functionality.
	/// </summary>
	public class ACServiceTestForm : System.Windows.Forms.Form, IServiceUtil
	{
		/// <summary>
		/// Null whenever no service is running; the Start and Stop buttons are toggled so that at
		/// most one instance is created at a time through this form.
		/// </summary>
		private ACServiceImp m_oACServiceImp = null;
		private System.Windows.Forms.Button btnStart;
		private System.Windows.Forms.Button btnStop;
		private System.Windows.Forms.Button btnValidate;
		private System.Windows.Forms.TextBox txtEvent;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.TextBox txtError;
        private System.ComponentModel.Container components = null;

        /// <summary>
		/// Initialize an instance of the ACServiceTestForm class.
		/// </summary>
		public ACServiceTestForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			
			//
			// Replace tokens in strings with property values for the parent product
			//
			Galtarix.RENLETEC.Forms.KfxFormResourceManager.ReplaceProductTokens(this);
        }

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				// Failures from Stop are swallowed so that disposal still reaches the designer
				// components and the base class.
				try
				{
					if (m_oACServiceImp != null)
					{
						m_oACServiceImp.Stop();
						m_oACServiceImp = null;
					}
				}
				catch {}
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
        }

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.btnStart = new System.Windows.Forms.Button();
			this.btnStop = new System.Windows.Forms.Button();
			this.btnValidate = new System.Windows.Forms.Button();
			this.txtEvent = new System.Windows.Forms.TextBox();
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.txtError = new System.Windows.Forms.TextBox();
			this.SuspendLayout();
			// 
			// btnStart
			// 
			this.btnStart.Location = new System.Drawing.Point(16, 16);
			this.btnStart.Name = "btnStart";
			this.btnStart.Size = new System.Drawing.Size(75, 23);
			this.btnStart.TabIndex = 0;
			this.btnStart.Text = "Start";
			this.btnStart.Click += new System.EventHandler(this.btnStart_Click);
			// 
			// btnStop
			// 
			this.btnStop.Enabled = false;
			this.btnStop.Location = new System.Drawing.Point(104, 16);
			this.btnStop.Name = "btnStop";
			this.btnStop.Size = new System.Drawing.Size(75, 23);
			this.btnStop.TabIndex = 1;
			this.btnStop.Text = "Stop";
			this.btnStop.Click += new System.EventHandler(this.btnStop_Click);
			// 
			// btnValidate
			// 
			this.btnValidate.Location = new System.Drawing.Point(216, 16);
			this.btnValidate.Name = "btnValidate";
			this.btnValidate.Size = new System.Drawing.Size(164, 23);
			this.btnValidate.TabIndex = 2;
			this.btnValidate.Text = "Validate Resources";
			this.btnValidate.Click += new System.EventHandler(this.btnValidate_Click);
			// 
			// txtEvent
			// 
			this.txtEvent.AcceptsReturn = true;
			this.txtEvent.Location = new System.Drawing.Point(0, 72);
			this.txtEvent.Multiline = true;
			this.txtEvent.Name = "txtEvent";
			this.txtEvent.ScrollBars = System.Windows.Forms.ScrollBars.Both;
			this.txtEvent.Size = new System.Drawing.Size(784, 136);
			this.txtEvent.TabIndex = 3;
			this.txtEvent.WordWrap = false;
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 48);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(136, 16);
			this.label1.TabIndex = 4;
			this.label1.Text = "Event Log:";
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(8, 216);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(136, 16);
			this.label2.TabIndex = 6;
			this.label2.Text = "{ProductName} Error Log:";
			// 
			// txtError
			// 
			this.txtError.AcceptsReturn = true;
			this.txtError.Location = new System.Drawing.Point(0, 240);
			this.txtError.Multiline = true;
			this.txtError.Name = "txtError";
			this.txtError.ScrollBars = System.Windows.Forms.ScrollBars.Both;
			this.txtError.Size = new System.Drawing.Size(784, 136);
			this.txtError.TabIndex = 5;
			this.txtError.WordWrap = false;
			// 
			// ACServiceTestForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(786, 384);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.txtError);
			this.Controls.Add(this.txtEvent);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.btnValidate);
			this.Controls.Add(this.btnStop);
			this.Controls.Add(this.btnStart);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.Name = "ACServiceTestForm";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "ACService Test";
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#endregion

		/// <summary>
		/// Handler for the Start button click event.
		/// </summary>
		private void btnStart_Click(object sender, System.EventArgs e)
		{
			// A fresh instance is built on each Start, since Stop discards the previous one.
			m_oACServiceImp = new ACServiceImp(this);
			m_oACServiceImp.Start();
			btnStart.Enabled = false;
			btnStop.Enabled = true;
			this.Refresh();
		}

		/// <summary>
		/// Handler for the Stop button click event.
		/// </summary>
		private void btnStop_Click(object sender, System.EventArgs e)
		{
			// Stop is only enabled after Start has set the field, so it is non-null here.
			m_oACServiceImp.Stop();
			m_oACServiceImp = null;
			btnStart.Enabled = true;
			btnStop.Enabled = false;
			this.Refresh();
		}

		/// <summary>
		/// Handler for the Validate button click event.
		/// </summary>
		private void btnValidate_Click(object sender, System.EventArgs e)
		{
			string[] sWarnings = null;
			string[] sErrors = null;
			btnValidate.Enabled = false;
			try
			{
				// Connect only builds a proxy; if nothing is listening at that address, the first
				// call below throws and lands in the catch block.
				IValidate validate = (IValidate) RemotingServices.Connect(typeof(IValidate), "http://localhost:2424/ACService");
				sErrors = validate.ValidateErrors();
				sWarnings = validate.ValidateWarnings();
				string msg = null;
				// Errors take precedence: warnings are shown only when there are no errors.
				if (sErrors != null && sErrors.Length > 0)
				{
					System.Text.StringBuilder sbMsg = new System.Text.StringBuilder("Resource validation errors.  You must resolve these errors before continuing: ");
					// Joins the items with ", " and no trailing separator, so {"a","b","c"}
					// becomes "a, b, c".
					for (int i = 0; i < sErrors.Length - 1; i++)
						sbMsg.AppendFormat("{0}, ", sErrors[i]);
					sbMsg.Append(sErrors[sErrors.Length-1]);
					msg = sbMsg.ToString();
					MessageBox.Show(msg);
				}
				else if (sWarnings != null && sWarnings.Length > 0)
				{
					System.Text.StringBuilder sbMsg = new System.Text.StringBuilder("Resource validation warnings: ");
					for (int i = 0; i < sWarnings.Length - 1; i++)
						sbMsg.AppendFormat("{0}, ", sWarnings[i]);
					sbMsg.Append(sWarnings[sWarnings.Length-1]);
					msg = sbMsg.ToString();
					MessageBox.Show(msg);
				}
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message);
			}
			// Reached on success and after an exception alike, so the button is always re-enabled.
			btnValidate.Enabled = true;
			this.Refresh();
		}

		/// <summary>
		/// Implementation of IServiceUtil interface.
		/// </summary>
		public void WriteCaptureLogEntry(string strSource, int nLine, int nPkg, 
			int nErr1, int nErr2, int nErr3, string strMsg1, string strMsg2, string strMsg3)
		{
			System.Text.StringBuilder sbEntry = new System.Text.StringBuilder();
			sbEntry.AppendFormat("{0:yyyy-MM-dd HH:mm:ss}, ", DateTime.Now); 
			// The fixed value 24 is written as eight hex digits, giving "0x00000018".
			sbEntry.AppendFormat("0x{0}, ", 24.ToString("X").PadLeft(8, '0'));
			// Casting to uint makes negative codes print in two's-complement form, for example -1
			// becomes 0xFFFFFFFF rather than a minus sign.
			sbEntry.AppendFormat("0x{0}, ", ((uint)nPkg).ToString("X").PadLeft(8, '0'));
			sbEntry.AppendFormat("0x{0}, ", ((uint)nErr1).ToString("X").PadLeft(8, '0'));
			sbEntry.AppendFormat("0x{0}, ", ((uint)nErr2).ToString("X").PadLeft(8, '0'));
			sbEntry.AppendFormat("0x{0}, ", ((uint)nErr3).ToString("X").PadLeft(8, '0'));
			// note: since not in DLL, identify source as this assembly	
			sbEntry.AppendFormat("{0}, ", System.Reflection.Assembly.GetExecutingAssembly().Location);	
			sbEntry.AppendFormat("{0}, ", strSource);
			sbEntry.AppendFormat("{0:G}, ", nLine);
			sbEntry.AppendFormat("{0}, {1}, {2}", strMsg1, strMsg2, strMsg3);
			WriteLogEntry(txtError, sbEntry.ToString());
		}
		public void WriteEventLogEntryError(string strMessage)
		{
			WriteLogEntry(txtEvent, "Error:   " + strMessage);
		}
		public void WriteEventLogEntryInfo(string strMessage)
		{
			WriteLogEntry(txtEvent, "Info:    " + strMessage);
		}
		public void WriteEventLogEntryWarning(string strMessage)
		{
			WriteLogEntry(txtEvent, "Warning: " + strMessage);
		}

		private delegate void WriteLogEntryDelegate(System.Windows.Forms.TextBox txtControl, string strMessage);
		private void WriteLogEntry(System.Windows.Forms.TextBox txtControl, string strMessage)
		{
			// write the message from the main thread (if only invoke the delegate)
			if (txtControl.InvokeRequired)
			{	
				// Queues this same method on the UI thread without waiting for it; when it runs
				// there, InvokeRequired is false and the else branch does the work.
				BeginInvoke(new WriteLogEntryDelegate(WriteLogEntry), new object[] { txtControl, strMessage });
			}
			else
			{
				// truncate the log entries to the text box's max length
				string strLog = txtControl.Text + strMessage + "\r\n";
				// Keeps only the newest MaxLength characters; with the default 32767, a combined
				// 40000-character log starts at 7233, dropping the oldest text.
				int nStart = System.Math.Max(0, strLog.Length - txtControl.MaxLength);
				txtControl.Text = strLog.Substring(nStart);
				
				// move to the end and scroll to view
				txtControl.Select(txtControl.Text.Length-1, 0);
				txtControl.ScrollToCaret();
			}	
		}
	} // End of class ACServiceTestForm.
}
