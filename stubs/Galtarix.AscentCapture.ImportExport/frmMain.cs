// Stand-in for the import/export program's main window: shows what it does, packs the export folder into a .cab and unpacks a .cab for import; a failure reaches the caller as the COM server reports it, a COMException.
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Galtarix.AscentCapture.ImportExport
{
    public class frmMain : Form
    {
        readonly Work m_oWork;
        public Label lblCaption = new Label { Dock = DockStyle.Top };

        public frmMain(Work oWork)
        {
            m_oWork = oWork;
            Controls.Add(lblCaption);
        }

        /// <summary>Extracts the package into the import folder, emptied first.</summary>
        public void Unpack(string strCabFile)
        {
            AsComServer(() =>
            {
                if (Directory.Exists(m_oWork.ImportFolder))
                    Directory.Delete(m_oWork.ImportFolder, true);
                Cabinet.Unpack(strCabFile, m_oWork.ImportFolder);
            });
        }

        /// <summary>With a file name, exports into that .cab; with none, imports the unpacked package.</summary>
        public void Transfer(string strCabFile)
        {
            AsComServer(() =>
            {
                if (string.IsNullOrEmpty(strCabFile))
                {
                    m_oWork.Import();
                }
                else
                {
                    m_oWork.Export();
                    Cabinet.Pack(m_oWork.ExportFolder, strCabFile);
                }
            });
        }

        /// <summary>Runs a step as the COM server does: a failure reaches the caller as a COMException with its message and error code.</summary>
        static void AsComServer(Action oStep)
        {
            try
            {
                oStep();
            }
            catch (Exception ex) when (!(ex is COMException))
            {
                throw new COMException(ex.Message, ex.HResult);
            }
        }

        public void ClearScreen()
        {
            lblCaption.Refresh();
        }
    }
}
