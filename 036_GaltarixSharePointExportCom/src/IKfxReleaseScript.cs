/*
 * Declares the late-bound COM contract for document export: the host assigns DocumentData, opens
 * the script, releases each document, then closes it.
 */
using Galtarix.ReleaseLib;
using System.Runtime.InteropServices;

namespace Galtarix.SharePoint.Export.Com
{
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComVisibleAttribute(true)]
    public interface IKfxReleaseScript
    {
        IReleaseData DocumentData { get; set; }

        KfxReturnValue OpenScript();

        KfxReturnValue CloseScript();

        KfxReturnValue ReleaseDoc();
    }
}
