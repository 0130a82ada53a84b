using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Reflection;
using Galtarix.RENLETEC.Configuration;
using System.Runtime.InteropServices;
using Galtarix.RENLETEC.Forms;
using System.IO;
using Galtarix.RENLETEC.ACLicClnt;

namespace Galtarix.AscentCapture.UserInterface
{
    /// <summary>
    /// With ClassInterfaceType.None, COM clients see only ISplashForm. The Guid identifies the
    /// class to registered clients and must stay fixed.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    [Guid("14D3EFCA-B607-4434-83D1-AABB0C21842C")]
    public class SplashForm : Form, ISplashForm
    {
        public const string cm_strSplashScreen = "SplashScreen";
        public const string cm_strSplashBmp = "Splash.bmp";
        public const string cm_strEntSplashBmp = "SplashEnterprise.bmp";

        private PictureBox ctrlPictureBox;
        private Timer tmrShowSplash;
        private IContainer components;
        private bool m_bAutoClose = true;
        private int m_nAutoCloseDelay = 1000;

        /// <summary>
        /// Initialize the splash form with the right bitmap.
        /// Also set the size of the splash form to the size of the bitmap.
        /// This will allow us to center this dialog correctly.
        /// </summary>
        public SplashForm()
        {
            InitializeComponent();

            // Load the bitmap to display.
            // First check for the registry setting that indicates what bitmap
            // to load as a splash screen.  The setting should include the full
            // path used to open the bitmap.  If this check fails, check whether
            // there is an enterprise license installed.  If there is, load the
            // Splash-Enterprise bitmap.  If both checks fail load the 
            // regular Splash screen.
            try
            {
                // A missing file, an unreadable image or a failing licence check is swallowed
                // here, and the designer's picture stays. Image.FromFile keeps the custom file
                // open while the image is in use.
                String strCustomFilePath = GetRegistrySplashScreenSetting();
                // A null path and an empty path both mean no custom splash screen is set.
                if ((strCustomFilePath != null) && (strCustomFilePath.Length > 0))
                {
                    // Load the custom splash screen.
                    ctrlPictureBox.Image = Image.FromFile(strCustomFilePath);
                }
                else
                {
                    bool bEnterprise = false;
                    bEnterprise = IsEnterprise();
                    LoadBitmap(bEnterprise);
                }
            }
            catch { }

            // Runs after the image is chosen. The picture box auto-sizes to the image, so the
            // centred form matches the picture.
            this.Size = ctrlPictureBox.Size;
        }

        /// <summary>
        /// This hides Form.Show rather than overriding it, so a call through a Form reference shows
        /// the form without starting the auto-close timer.
        /// </summary>
        public void Show()
        {
            if (m_bAutoClose)
            {
                // The delay is in milliseconds and must be above zero when auto-close is on,
                // because Timer.Interval rejects zero and negative values.
                tmrShowSplash.Interval = m_nAutoCloseDelay;
                tmrShowSplash.Start();
            }

            base.Show();

            //If we don't do this, the picture won't draw until the app is idle.  
            Application.DoEvents();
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

        public bool EnableAutoClose
        {
            get
            {
                return m_bAutoClose;
            }
            set
            {
                m_bAutoClose = value;
            }
        }

        public int AutoCloseDelay
        {
            get
            {
                return m_nAutoCloseDelay;
            }
            set
            {
                m_nAutoCloseDelay = value;
            }
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SplashForm));
            this.ctrlPictureBox = new System.Windows.Forms.PictureBox();
            this.tmrShowSplash = new System.Windows.Forms.Timer(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.ctrlPictureBox)).BeginInit();
            this.SuspendLayout();
            // 
            // ctrlPictureBox
            // 
            this.ctrlPictureBox.Image = ((System.Drawing.Image)(resources.GetObject("ctrlPictureBox.Image")));
            this.ctrlPictureBox.Location = new System.Drawing.Point(0, 0);
            this.ctrlPictureBox.Margin = new System.Windows.Forms.Padding(0);
            this.ctrlPictureBox.Name = "ctrlPictureBox";
            this.ctrlPictureBox.Size = new System.Drawing.Size(367, 367);
            this.ctrlPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.ctrlPictureBox.TabIndex = 0;
            this.ctrlPictureBox.TabStop = false;
            // 
            // tmrShowSplash
            // 
            this.tmrShowSplash.Interval = 1000;
            this.tmrShowSplash.Tick += new System.EventHandler(this.tmrShowSplash_Tick);
            // 
            // SplashForm
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.AutoSize = true;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.ClientSize = new System.Drawing.Size(367, 367);
            this.ControlBox = false;
            this.Controls.Add(this.ctrlPictureBox);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "SplashForm";
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "SplashForm";
            ((System.ComponentModel.ISupportInitialize)(this.ctrlPictureBox)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

        private void tmrShowSplash_Tick(object sender, EventArgs e)
        {
            // Closes on the first tick. The timer belongs to components and is disposed with the
            // form.
            Close();
        }

        private string GetRegistrySplashScreenSetting()
        {
            return AscentInfo.GetRegistrySetting(cm_strSplashScreen);
        }

        /// <summary>
        /// Evaluate all certificates (technically licenses) in 
        /// AscentCapture.Config to determine if one of the
        /// certificates belongs to the Enterprise license file.
        /// </summary>
        /// <returns>True if an Enterprise license was found.</returns>
        private bool IsEnterprise()
        {
            // The licence connection is disposed after the check on both the true and the false
            // path.
            using (LicClientConnection aAscentLicInfo = new LicClientConnection())
            {
                bool found = false;
                int nFeatureID = 15;
                found = aAscentLicInfo.HasLicenseInACConfig(nFeatureID);
                if (found)
                {
                    return true;
                }
            }

            return false;
        }

        private void LoadBitmap(bool bEnterprise)
        {
            string file;
            if (bEnterprise)
            {
                file = SplashForm.cm_strEntSplashBmp;
            }
            else
            {
                file = SplashForm.cm_strSplashBmp;
            }
            // An OEM image takes precedence. Otherwise the embedded resource named by the
            // namespace plus the file name is used. A missing resource gives a null stream, and
            // the Bitmap constructor then throws into the constructor's catch.
            Bitmap bm = KfxFormResourceManager.LoadOEMImage(file);
            if (bm == null)
            {
                Assembly myAssembly = Assembly.GetExecutingAssembly();
                Stream myStream = myAssembly.GetManifestResourceStream("Galtarix.AscentCapture.UserInterface." + file);
                bm = new Bitmap(myStream);
            }

            ctrlPictureBox.Image = bm;
        }

        #region ISplashForm Members

        /// <summary>
        /// COM calls to Hide reach Form.Hide. COM calls to Show reach the public Show above, which
        /// starts the timer.
        /// </summary>
        void ISplashForm.Hide ()
        {
            this.Hide();
        }

        #endregion
    }
}
