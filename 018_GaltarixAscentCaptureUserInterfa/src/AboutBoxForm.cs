using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Diagnostics;
using System.Reflection;
using Galtarix.RENLETEC.Forms;
using Galtarix.RENLETEC.Configuration;
using Galtarix.RENLETEC.Error;
using System.Threading;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;

namespace Galtarix.AscentCapture.UserInterface
{
    /// <summary>
    /// Summary description for AboutBoxForm.
    /// </summary>
    public class AboutBoxForm : HelpForm
    {
        private Button cmdOK;
        private Button cmdTechSupport;
        private Label lblAscentCapture;
        private Label lblVersion;
        private Label lblCopyright;
        private GroupBox grpSeparator;
        private PictureBox ctlPictureBox;
        private Label lblDisclaimer;
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

        /// <summary>
        /// The links a caller asks the dialog to show. This dialog shows no links (the tech support
        /// button stays hidden), so every value gives the same dialog.
        /// </summary>
        public enum DisplayLinks
        {
            DeviceVersion
        }

        public AboutBoxForm(DisplayLinks eDisplayLinks) : this(0)
        {
        }

        /// <summary>
        /// nHelpID never reaches HelpForm, because the base constructor always gets the fixed topic
        /// 159490. F1 opens that topic whatever the caller passes.
        /// </summary>
        public AboutBoxForm(int nHelpID) : base(159490)
        {
            //
            // Required for Windows Form Designer support
            //
            AscentInfo.SetThreadUILanguage(Thread.CurrentThread);

            InitializeComponent();

            Bitmap oImage = KfxFormResourceManager.LoadOEMImage("About.bmp");
            if (oImage != null)
            {
                ctlPictureBox.Image = oImage;
            }

            lblAscentCapture.Text = KfxResourceManager.ReplaceProductTokens(lblAscentCapture.Text);
            this.Text = KfxResourceManager.ReplaceProductTokens(this.Text);

            //We don't actually show the tech support button anymore.
            cmdTechSupport.Visible = false;

            Galtarix.KHelpFinder.KChmHlpClass HTMLHelp = new Galtarix.KHelpFinder.KChmHlpClass();

            try
            {
                FileVersionInfo ProductInfo = GetFileVersionInfo();
                // The localized label text is a composite format string whose {0} receives
                // ProductVersion. Any other literal brace in a translation must be doubled, or
                // String.Format throws FormatException.
                lblVersion.Text = String.Format(lblVersion.Text, ProductInfo.ProductVersion);

                // Take the year range from the copyright in the file version info;
                // fall back to a range ending with the current year.
                string strYear = "";
                // The pattern is four digits, optional spaces, a dash, optional spaces and four
                // digits. The first match is copied with its spacing as written.
                string strYearRange = @"\d\d\d\d\s*-\s*\d\d\d\d";
                Match m = Regex.Match(ProductInfo.LegalCopyright, strYearRange);

                if (m.Success)
                {
                    strYear = m.Value;
                }
                else
                {
                    strYear = string.Format("1994-{0}", System.DateTime.Now.Year);
                }

                lblCopyright.Text = lblCopyright.Text.Replace("{0}", strYear);
            }
            finally
            {
                // This releases the underlying COM object, not the .NET-Wrapper
                if (Marshal.IsComObject(HTMLHelp))
                {
                    // This runs even when reading the version info throws, so the COM reference is
                    // released on every path.
                    Marshal.ReleaseComObject(HTMLHelp);
                }
            }
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AboutBoxForm));
            this.cmdOK = new System.Windows.Forms.Button();
            this.cmdTechSupport = new System.Windows.Forms.Button();
            this.lblAscentCapture = new System.Windows.Forms.Label();
            this.lblVersion = new System.Windows.Forms.Label();
            this.lblCopyright = new System.Windows.Forms.Label();
            this.grpSeparator = new System.Windows.Forms.GroupBox();
            this.ctlPictureBox = new System.Windows.Forms.PictureBox();
            this.lblDisclaimer = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.ctlPictureBox)).BeginInit();
            this.SuspendLayout();
            // 
            // cmdOK
            // 
            this.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            resources.ApplyResources(this.cmdOK, "cmdOK");
            this.cmdOK.Name = "cmdOK";
            // 
            // cmdTechSupport
            // 
            resources.ApplyResources(this.cmdTechSupport, "cmdTechSupport");
            this.cmdTechSupport.Name = "cmdTechSupport";
            this.cmdTechSupport.Click += new System.EventHandler(this.cmdTechSupport_Click);
            // 
            // lblAscentCapture
            // 
            resources.ApplyResources(this.lblAscentCapture, "lblAscentCapture");
            this.lblAscentCapture.Name = "lblAscentCapture";
            // 
            // lblVersion
            // 
            resources.ApplyResources(this.lblVersion, "lblVersion");
            this.lblVersion.Name = "lblVersion";
            // 
            // lblCopyright
            // 
            resources.ApplyResources(this.lblCopyright, "lblCopyright");
            this.lblCopyright.Name = "lblCopyright";
            // 
            // grpSeparator
            // 
            resources.ApplyResources(this.grpSeparator, "grpSeparator");
            this.grpSeparator.Name = "grpSeparator";
            this.grpSeparator.TabStop = false;
            // 
            // ctlPictureBox
            // 
            this.ctlPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            resources.ApplyResources(this.ctlPictureBox, "ctlPictureBox");
            this.ctlPictureBox.Name = "ctlPictureBox";
            this.ctlPictureBox.TabStop = false;
            // 
            // lblDisclaimer
            // 
            resources.ApplyResources(this.lblDisclaimer, "lblDisclaimer");
            this.lblDisclaimer.Name = "lblDisclaimer";
            // 
            // AboutBoxForm
            // 
            this.AcceptButton = this.cmdOK;
            resources.ApplyResources(this, "$this");
            this.CancelButton = this.cmdOK;
            this.Controls.Add(this.lblDisclaimer);
            this.Controls.Add(this.ctlPictureBox);
            this.Controls.Add(this.grpSeparator);
            this.Controls.Add(this.lblCopyright);
            this.Controls.Add(this.lblVersion);
            this.Controls.Add(this.lblAscentCapture);
            this.Controls.Add(this.cmdTechSupport);
            this.Controls.Add(this.cmdOK);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "AboutBoxForm";
            this.ShowInTaskbar = false;
            ((System.ComponentModel.ISupportInitialize)(this.ctlPictureBox)).EndInit();
            this.ResumeLayout(false);
        }
        #endregion

        /// <summary>
        /// The version part is the major number, a dot and the minor number padded to two digits.
        /// For example, FileMajorPart 10 and FileMinorPart 2 give '10.02', which is appended to the
        /// base address before the shell opens it.
        /// </summary>
        private void cmdTechSupport_Click(object sender, System.EventArgs e)
        {
            FileVersionInfo ProductInfo = GetFileVersionInfo();
            String strURL = "http://www.vendor.example/support/index.asp?p=capture&v=";
            String strVersion = String.Format("{0}.{1:00}", ProductInfo.FileMajorPart, ProductInfo.FileMinorPart);

            ProcessStartInfo OpenInfo = new ProcessStartInfo(strURL + strVersion);
            OpenInfo.UseShellExecute = true; //This is like double clicking on the html file, and using the registered htm handler.
            OpenInfo.WindowStyle = ProcessWindowStyle.Maximized;
            Process.Start(OpenInfo);
        }

        /// <summary>
        /// GetExecutingAssembly is the assembly holding this form, not the entry executable, so the
        /// version shown is this library's. Location must name a file on disk for GetVersionInfo to
        /// read its version resource.
        /// </summary>
        private static FileVersionInfo GetFileVersionInfo()
        {
            Assembly ExecutingAssembly = Assembly.GetExecutingAssembly();
            return FileVersionInfo.GetVersionInfo(ExecutingAssembly.Location);
        }
    }
}
