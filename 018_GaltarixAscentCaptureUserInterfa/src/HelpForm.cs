/*
 * Base form that, when built with a help topic number, answers HelpRequested (such as F1) by
 * opening that topic through the KChmHlp COM object, passing the path of the running program. The
 * parameterless constructor subscribes to nothing, so forms built that way leave help requests
 * unhandled here.
 */
using System;
using System.Windows.Forms;
using System.Reflection;
using System.Diagnostics;
using Galtarix.KHelpFinder;
using Galtarix.RENLETEC.Configuration;

namespace Galtarix.AscentCapture.UserInterface
{
    public class HelpForm : Form
    {
        private int m_nHelpID;

        public HelpForm()
            : base()
        {
        }

        public HelpForm(int nHelpID)
            : base()
        {
            m_nHelpID = nHelpID;
            this.HelpRequested += new HelpEventHandler(this.HelpForm_HelpRequested);
        }

        protected void HelpForm_HelpRequested(Object oSender, System.Windows.Forms.HelpEventArgs oHelpEventArgs)
        {
            ShowHelp();
            // This is set so the request is not passed on to a parent control.
            oHelpEventArgs.Handled = true;
        }

        #region Private Methods

        protected void ShowHelpTopic(int nHelpTopicID)
        {
            KChmHlp oHelp = new KChmHlpClass();
            try
            {
                string Path = string.Empty;
                Assembly ExecutingAssembly = Assembly.GetEntryAssembly();
                // GetEntryAssembly is null when managed code was loaded by an unmanaged process,
                // so the main module's file name is used instead. If neither is available, the
                // empty path is still passed to ShowHelp.
                if (ExecutingAssembly == null)
                {
                    Process ExecutingProcess = Process.GetCurrentProcess();
                    if (ExecutingProcess != null)
                    {
                        ProcessModule Module = ExecutingProcess.MainModule;
                        if (Module != null)
                        {
                            Path = Module.FileName;
                        }
                    }
                }
                else
                {
                    Path = ExecutingAssembly.Location;
                }
                oHelp.ShowHelp(Path, nHelpTopicID);
            }
            finally
            {
                // This runs even if ShowHelp throws, so the COM reference taken for each call is
                // released.
                if (System.Runtime.InteropServices.Marshal.IsComObject(oHelp))
                {
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(oHelp);
                }
            }
        }

        protected void ShowHelp()
        {
            ShowHelpTopic(m_nHelpID);
        }

        #endregion //Private Methods

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // HelpForm
            // 
            this.ClientSize = new System.Drawing.Size(284, 262);
            this.Name = "HelpForm";
            this.ResumeLayout(false);

        }

        #endregion
    }
}
