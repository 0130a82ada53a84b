using System;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.InteropServices;


namespace Galtarix.Connector.TotalAgility.Runtime
{
    /// <summary>
    /// C#-version of the release script interfaces defined in Galtarix.ReleaseLib.Interop C++ assembly.
    /// Enable client applications to connect to a Capture C# release module running TotalAgility.
    /// </summary>

    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComVisible(true)]
    public interface IKfxReleaseScript
    {

        /// <summary>
        /// In-batch description of the document subject to export and release
        /// </summary>
        Galtarix.ReleaseLib.IReleaseData DocumentData { get; set; }

        /// <summary>
        /// Executed prior to release of the document
        /// </summary>
        Galtarix.ReleaseLib.KfxReturnValue OpenScript();

        /// <summary>
        /// Executed after release of the document
        /// </summary>
        Galtarix.ReleaseLib.KfxReturnValue CloseScript();

        /// <summary>
        /// Document export and release script entry point. 
        /// Prefaced with the initialization of the ReleaseDoc script.
        /// </summary>
        Galtarix.ReleaseLib.KfxReturnValue ReleaseDoc();
    }

    /// <summary>
    /// Setup version of IKfxReleaseScript
    /// </summary>
    [ComVisible(true)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IKfxReleaseSetupScript
    {
        /// <summary>
        /// Container for the parameters and resources supplied to the release script 
        /// </summary>
        Galtarix.ReleaseLib.IReleaseSetupData SetupData { get; set; }

        /// <summary>
        /// Perform initialization for the setup session
        /// </summary>
        Galtarix.ReleaseLib.KfxReturnValue OpenScript();

        /// <summary>
        /// Perform cleanup after the setup session
        /// </summary>
        Galtarix.ReleaseLib.KfxReturnValue CloseScript();

        /// <summary>
        /// Respond to a script's user dialog action
        /// </summary>
        /// <param name="actionId">Enum specifying the selected action id, like KfxReleaseActionOK</param>
        /// <param name="data1">Space to supply data to or receive data from the script</param>
        /// <param name="data2">Space to supply data to or receive data from the script</param>
        [SuppressMessage("Microsoft.Design", "CA1045:DoNotPassTypesByReference", Justification = "This is COM interface")]
        Galtarix.ReleaseLib.KfxReturnValue ActionEvent(ref Galtarix.ReleaseLib.KfxActionValue actionId,
                                                    [MarshalAs(UnmanagedType.BStr)]ref string data1,
                                                    [MarshalAs(UnmanagedType.BStr)]ref string data2);
        /// <summary>
        /// Launch the script's user interface
        /// </summary>
        Galtarix.ReleaseLib.KfxReturnValue RunUI();

    }
}
