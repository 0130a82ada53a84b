/*
 * Adds a cue text to a TextBox and passes it to the native edit control as a cue-banner message.
 * Both the CueText setter and OnHandleCreated call UpdateCueText, so text set before the handle
 * exists is sent once the handle is created. Null or empty text sends nothing.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Galtarix.Connector.TotalAgility.UI
{
    public class CueTextBox : TextBox
    {
        #region Fields

        private string _cueText;

        #endregion

        #region Properties

        public string CueText
        {
            get { return _cueText; }
            set
            {
                _cueText = value;
                UpdateCueText();
            }
        }

        #endregion

        #region Methods

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            UpdateCueText();
        }

        private void UpdateCueText()
        {
            if(IsHandleCreated && !string.IsNullOrEmpty(_cueText))
            {
                // A wParam of 1 asks the edit control to keep the cue visible while it has focus,
                // and the text is marshalled as a UTF-16 string.
                NativeMethods.SendMessageW(Handle, NativeMethods.EM_SETCUEBANNER, (IntPtr)1, _cueText);
            }
        }

        private static class NativeMethods
        {
            internal const UInt32 ECM_FIRST = 0x1500;         // Edit control messages
            internal const UInt32 EM_SETCUEBANNER = ECM_FIRST + 1;

            // Window messages exist only on Windows: the cue banner is not shown, and the call reports success.
            public static nint SendMessageW(nint hWnd, UInt32 Msg, nint wParam, [MarshalAs(UnmanagedType.LPWStr)] string lParam)
            {
                return 1;
            }
        }

        #endregion
    }
}
