using System;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using Galtarix.RENLETEC.Configuration;
using Galtarix.RENLETEC.Error;

namespace Galtarix.RENLETEC.Forms
{
    /// <summary>
    /// Product tokens and OEM images for forms: the window counterpart of KfxResourceManager.
    /// </summary>
    public class KfxFormResourceManager
    {
        /// <summary>
        /// Replaces the product tokens in the text of a control, of its child controls and, for
        /// menus and tool strips, of their items.
        /// </summary>
        public static void ReplaceProductTokens(Control oControl)
        {
            if (oControl == null)
                return;
            oControl.Text = KfxResourceManager.ReplaceProductTokens(oControl.Text);
            ToolStrip oStrip = oControl as ToolStrip;
            if (oStrip != null)
                ReplaceProductTokens(oStrip.Items);
            foreach (Control oChild in oControl.Controls)
                ReplaceProductTokens(oChild);
        }

        private static void ReplaceProductTokens(ToolStripItemCollection oItems)
        {
            foreach (ToolStripItem oItem in oItems)
            {
                oItem.Text = KfxResourceManager.ReplaceProductTokens(oItem.Text);
                oItem.ToolTipText = KfxResourceManager.ReplaceProductTokens(oItem.ToolTipText);
                ToolStripDropDownItem oDropDown = oItem as ToolStripDropDownItem;
                if (oDropDown != null)
                    ReplaceProductTokens(oDropDown.DropDownItems);
            }
        }

        /// <summary>
        /// The image of that file name from the OEM assembly (&lt;ExePath&gt;\Galtarix.OEM.dll), or null
        /// when there is no OEM assembly or it has no such image.
        /// </summary>
        public static Bitmap LoadOEMImage(string strFileName)
        {
            string sOEMPath = AscentInfo.ExePath + @"\Galtarix.OEM.dll";
            if (!File.Exists(sOEMPath))
                return null;
            Assembly OEMasm = Assembly.LoadFrom(sOEMPath);
            foreach (string strName in OEMasm.GetManifestResourceNames())
            {
                if (strName.EndsWith("." + strFileName, StringComparison.OrdinalIgnoreCase))
                    return new Bitmap(OEMasm.GetManifestResourceStream(strName));
            }
            return null;
        }
    }

    /// <summary>The other name some forms use for KfxFormResourceManager.</summary>
    public class DorvolinFormResourceManager : KfxFormResourceManager
    {
    }
}
