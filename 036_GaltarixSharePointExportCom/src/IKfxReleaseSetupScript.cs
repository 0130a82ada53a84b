/*
 * Declares the late-bound COM contract for export setup: the host assigns SetupData, opens the
 * script, runs the setup UI or raises action events, then closes it.
 */
using Galtarix.ReleaseLib;
using System.Runtime.InteropServices;

namespace Galtarix.SharePoint.Export.Com
{
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComVisibleAttribute(true)]
    public interface IKfxReleaseSetupScript
    {
        IReleaseSetupData SetupData { get; set; }

        KfxReturnValue OpenScript();

        KfxReturnValue CloseScript();

        /// <summary>
        /// All three arguments are passed by reference, so the implementation can change them for
        /// the caller.
        /// </summary>
        KfxReturnValue ActionEvent(
            [In] [Out] ref KfxActionValue ActionID,
            [In] [Out] ref string strData1,
            [In] [Out] ref string strData2);

        KfxReturnValue RunUI();
    }
}
