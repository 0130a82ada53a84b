/*
 * Shared static helpers for the admin dialogs: they write an error entry to the capture log and
 * show a message box captioned with the product title after product-token replacement.
 */
using System.Windows.Forms;
using Galtarix.RENLETEC.Error;
using Galtarix.RENLETEC.Log;
using Galtarix.CaptureDataObjects;

namespace Galtarix.AdminDialogs
{
    class Utility
    {
        #region Internal Members
        /// <summary>
        /// Holds a product-name token; callers pass it through ReplaceProductTokens before display.
        /// </summary>
        internal static string ApplicationTitle = "{ProductName} Administration";
        #endregion
        #region Internal Methods
        internal static void LogError(string strSource, int nErrorCode, string strMessage)
        {
            CaptureLog cl = new CaptureLog();
            // Only source, error code and message are filled in; the other numeric fields are 0
            // and the trailing strings are empty.
            cl.LogError(strSource, 0, 0, nErrorCode, 0, 0, strMessage, "", "");
        }

        internal static void ShowExclamationBox(string strMessage)
        {
            ShowMessageBox(strMessage, KfxResourceManager.ReplaceProductTokens(Utility.ApplicationTitle), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }


        internal static void ShowMessageBox(string strMessage, string strCaption, MessageBoxButtons eButtons, MessageBoxIcon eIcon)
        {
            MessageBox.Show(strMessage, strCaption, eButtons, eIcon);
        }
        #endregion
    }
}
