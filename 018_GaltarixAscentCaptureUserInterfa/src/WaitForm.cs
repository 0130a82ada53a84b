/*
 * Runs a caller's ThreadStart on a new thread and shows a modal progress dialog until that thread
 * ends. A form timer, firing every 100 ms by default, writes the elapsed time and closes the form
 * once the thread is no longer alive. Progress arrives through CurrentValue or OnUpdateProgress,
 * which must run on the UI thread because they touch the progress bar and pump messages. Cancel
 * subscribers must be added before ShowDialog, which sizes the form by whether any exist. Clicking
 * Cancel only raises the event and swaps labels; the dialog stays open until the worker stops.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Threading;
using System.Runtime.InteropServices;
using System.Security.Permissions;

namespace Galtarix.AscentCapture.UserInterface
{
    public class WaitForm : Form
    {
        #region Class Variables

        public delegate void UpdateProgressEventHandler(int nNewValue);

        private System.ComponentModel.Container components = null;
        private Button cmdCancel;
        private ProgressBar prgWaitProgress;
        private Label lblMayTakeMinutes;
        private Label lblPleaseWait;
        private System.Windows.Forms.Timer tmrCheckClose;
        private Label lblCancelInProgress;
        private Label lblTime;

        private event EventHandler CancelEventCallback;

        private DateTime m_dtmStart;
        private Thread m_oWorkerThread;

        #endregion

        #region Public Methods

        public event EventHandler CancelEvent
        {
            add { this.CancelEventCallback += value; }
            remove { this.CancelEventCallback -= value; }
        }

        #endregion

        public WaitForm()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
            // Assigning CancelButton gives the button a Cancel result; clearing it keeps the dialog
            // open until the worker thread ends.
            cmdCancel.DialogResult = DialogResult.None;
            // The cancel-in-progress label is placed exactly over the may-take-minutes label, so
            // the two swap in one spot when Cancel is clicked.
            lblCancelInProgress.Location = lblMayTakeMinutes.Location;
            lblCancelInProgress.Size = lblMayTakeMinutes.Size;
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
        #region self-generated code
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(WaitForm));
            this.lblMayTakeMinutes = new System.Windows.Forms.Label();
            this.lblPleaseWait = new System.Windows.Forms.Label();
            this.tmrCheckClose = new System.Windows.Forms.Timer(this.components);
            this.cmdCancel = new System.Windows.Forms.Button();
            this.prgWaitProgress = new System.Windows.Forms.ProgressBar();
            this.lblTime = new System.Windows.Forms.Label();
            this.lblCancelInProgress = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // lblMayTakeMinutes
            // 
            resources.ApplyResources(this.lblMayTakeMinutes, "lblMayTakeMinutes");
            this.lblMayTakeMinutes.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.lblMayTakeMinutes.Name = "lblMayTakeMinutes";
            // 
            // lblPleaseWait
            // 
            this.lblPleaseWait.FlatStyle = System.Windows.Forms.FlatStyle.System;
            resources.ApplyResources(this.lblPleaseWait, "lblPleaseWait");
            this.lblPleaseWait.Name = "lblPleaseWait";
            // 
            // tmrCheckClose
            // 
            this.tmrCheckClose.Enabled = true;
            this.tmrCheckClose.Tick += new System.EventHandler(this.tmrCheckClose_Tick);
            // 
            // cmdCancel
            // 
            this.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            resources.ApplyResources(this.cmdCancel, "cmdCancel");
            this.cmdCancel.Name = "cmdCancel";
            this.cmdCancel.Click += new System.EventHandler(this.cmdCancel_Click);
            // 
            // prgWaitProgress
            // 
            resources.ApplyResources(this.prgWaitProgress, "prgWaitProgress");
            this.prgWaitProgress.Maximum = 0;
            this.prgWaitProgress.Name = "prgWaitProgress";
            // 
            // lblTime
            // 
            resources.ApplyResources(this.lblTime, "lblTime");
            this.lblTime.Name = "lblTime";
            // 
            // lblCancelInProgress
            // 
            this.lblCancelInProgress.FlatStyle = System.Windows.Forms.FlatStyle.System;
            resources.ApplyResources(this.lblCancelInProgress, "lblCancelInProgress");
            this.lblCancelInProgress.Name = "lblCancelInProgress";
            // 
            // WaitForm
            // 
            resources.ApplyResources(this, "$this");
            this.CancelButton = this.cmdCancel;
            this.ControlBox = false;
            this.Controls.Add(this.lblCancelInProgress);
            this.Controls.Add(this.lblPleaseWait);
            this.Controls.Add(this.prgWaitProgress);
            this.Controls.Add(this.cmdCancel);
            this.Controls.Add(this.lblMayTakeMinutes);
            this.Controls.Add(this.lblTime);
            this.Cursor = System.Windows.Forms.Cursors.WaitCursor;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "WaitForm";
            this.ShowInTaskbar = false;
            this.ResumeLayout(false);

        }
        #endregion

        #region Public Properties

        public int MaxValue
        {
            get { return prgWaitProgress.Maximum; }
            set { prgWaitProgress.Maximum = value; }
        }

        public int CurrentValue
        {
            get { return prgWaitProgress.Value; }
            set
            {
                // The value must lie within 0..MaxValue or the ProgressBar throws
                // ArgumentOutOfRangeException, so set MaxValue first. DoEvents then lets the
                // dialog repaint while the caller holds the UI thread.
                prgWaitProgress.Value = value;
                Application.DoEvents();
            }
        }

        public bool ShowTiming
        {
            set { lblTime.Visible = value; }
        }

        public TimeSpan ElapsedTime
        {
            get { return DateTime.Now - m_dtmStart; }
        }
        #endregion

        #region Public Methods

        public DialogResult ShowDialog(IWin32Window frmOwner, ThreadStart oStart)
        {
            //Reset the progress bar to zero.
            CurrentValue = 0;

            // The worker starts before the start time is taken and before the dialog opens. If it
            // ends at once, the first timer tick closes the dialog.
            m_oWorkerThread = new Thread(oStart);
            m_oWorkerThread.Start();

            m_dtmStart = DateTime.Now;
            tmrCheckClose.Enabled = true;
            // With a cancel subscriber, the form is tall enough to show the cancel button plus
            // half a bar height below it. Without one, its height equals the progress bar's top,
            // which cuts off both the bar and the button.
            if (CancelEventCallback != null)
            {
                this.Height = cmdCancel.Bottom + prgWaitProgress.Height / 2;
                cmdCancel.Enabled = true;
            }
            else
            {
                this.Height = prgWaitProgress.Top;
            }

            lblCancelInProgress.Visible = false;
            lblMayTakeMinutes.Visible = true;

            return base.ShowDialog(frmOwner);
        }

        /// <summary>
        /// Shows the form without a worker thread while the caller loads its settings; the caller
        /// hides or closes it when done. The progress bar and cancel button stay cut off.
        /// </summary>
        public void LoadSettings(IWin32Window frmOwner = null)
        {
            m_dtmStart = DateTime.Now;
            this.Height = prgWaitProgress.Top;
            lblCancelInProgress.Visible = false;
            lblMayTakeMinutes.Visible = true;
            Show(frmOwner);
            Application.DoEvents();
        }

        public void OnUpdateProgress(int nNewValue)
        {
            CurrentValue = nNewValue;
        }
        #endregion

        #region Private Methods

        private void tmrCheckClose_Tick(object sender, EventArgs e)
        {
            lblTime.Text = ElapsedTime.ToString();
            // TimeSpan text looks like '00:01:23.4567890'; the last dot is at 8, so Substring(0,
            // 10) keeps '00:01:23.4'. A span of whole seconds has no fraction and is shown
            // unchanged.
            int i = lblTime.Text.LastIndexOf(".");
            if (i > 0)
            {
                lblTime.Text = lblTime.Text.Substring(0, 2 + i);      //Keep one digit after the decimal point.
            }

            // The worker thread is null in LoadSettings use, so the timer never closes the form
            // then. Once the worker has ended, the bar is filled to MaxValue before the form
            // closes.
            if (m_oWorkerThread != null && !m_oWorkerThread.IsAlive)
            {
                CurrentValue = MaxValue;
                this.Close();
            }
        }

        private void cmdCancel_Click(object sender, EventArgs e)
        {
            if (CancelEventCallback != null)
            {
                // Handlers run on the UI thread, so they should only signal the worker. ShowDialog
                // re-enables the button the next time it runs with a subscriber.
                CancelEventCallback(sender, e);
            }
            cmdCancel.Enabled = false;
            lblCancelInProgress.Visible = true;
            lblMayTakeMinutes.Visible = false;
        }

        #endregion

    }

    /// <summary>
    /// COM-visible dual interface that SplashForm implements. Show and the two properties bind to
    /// SplashForm's public members, and Hide binds to its explicit implementation, which calls
    /// Form.Hide.
    /// </summary>
    [ComVisible(true)]
    [Guid("92EAD49C-B812-41bd-978F-E59D63B39FD6")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ISplashForm
    {
        void Hide();
        void Show();
        bool EnableAutoClose { get; set; }
        int AutoCloseDelay { get; set; }
    }
}
