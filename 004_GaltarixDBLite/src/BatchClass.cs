/*
 * Wraps a COM batch object so managed code can open, close, export, import, validate, refresh,
 * delete and recall a batch and create child batches from it. Every method is an extern call that
 * the runtime forwards to the COM object whose class id is given by the Guid attribute, so none
 * has a managed body. A failing COM call surfaces as an exception in the caller.
 * ClassInterfaceType.None means callers reach these members through the _Batch and Batch
 * interfaces. Each DispId ties a method to its dispatch member for late-bound callers.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Galtarix.DBLite
{
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("C49DF78B-F12D-11D3-A41D-009027253C28")]
    [ComImport]
    public partial class BatchClass : _Batch, Batch
    {
        /// <summary>
        /// Takes the id of the requesting process as its only argument and returns nothing.
        /// </summary>
        [DispId(1610809362)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void BatchOpen([In] int lRequestingProcessId);

        /// <summary>
        /// Hands over the new state and queue for the batch together with an error code and text;
        /// strErrorText is marshalled as a BSTR, so a managed null arrives as a null BSTR.
        /// </summary>
        [DispId(1610809366)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void BatchClose([In] KfxDbState eNewState, [In] KfxDbQueue eQueue, [In] int lErrorCode, [In][MarshalAs(UnmanagedType.BStr)] string strErrorText);

        [DispId(1610809367)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void XMLExport([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In][MarshalAs(UnmanagedType.BStr)] string strXMLSetupFileName = "");

        /// <summary>
        /// When lLastDoc is omitted, -1 is passed; lFirstDoc has no default and must always be
        /// given.
        /// </summary>
        [DispId(1610809368)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void XMLExportDocuments([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In] int lFirstDoc, [In][Optional][DefaultParameterValue(-1)] int lLastDoc);

        [DispId(1610809369)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void XMLExportBatchOnly([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In][MarshalAs(UnmanagedType.BStr)][Optional] string strXMLSetupFileName);

        [DispId(1610809370)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void XMLImport([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName);

        /// <summary>
        /// Unlike the export counterpart, both document bounds here are optional and each becomes
        /// -1 when omitted, so a caller can pass only the file name.
        /// </summary>
        [DispId(1610809371)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void XMLImportDocuments([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In][Optional][DefaultParameterValue(-1)] int lFirstDoc, [In][Optional][DefaultParameterValue(-1)] int lLastDoc);

        [DispId(1610809372)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void XMLImportBatchOnly([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName);

        /// <summary>
        /// Both collections are optional and passed by reference in both directions, so the COM
        /// object may replace the caller's references; the bool result is the only other output.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809373)]
        public virtual extern bool ValidityCheck([In][Out][Optional][MarshalAs(UnmanagedType.Interface)][IDispatchConstant] ref Galtarix.VBA.Interop.Collection oErrorCollection, [In][Out][Optional][MarshalAs(UnmanagedType.Interface)][IDispatchConstant] ref Galtarix.VBA.Interop.Collection oWarningCollection);

        [DispId(1610809374)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Refresh();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809375)]
        public virtual extern void BatchDelete();

        /// <summary>
        /// Returns a short, so ids are limited to the range -32768 to 32767;
        /// GenerateDocumentUniqueID2 returns an int for a far wider range.
        /// </summary>
        [DispId(1610809384)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short GenerateDocumentUniqueID();

        /// <summary>
        /// Getter of an indexed property keyed by image id; the string comes back as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027114)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_BitonalImageFile([In] int lImageID);

        /// <summary>
        /// Indexed by both an image id and an extension string, unlike get_BitonalImageFile, which
        /// takes only the id.
        /// </summary>
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027113)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_ImageFileWithExt([In] int lImageID, [In][MarshalAs(UnmanagedType.BStr)] string strExt);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809395)]
        public virtual extern int GenerateDocumentUniqueID2();

        /// <summary>
        /// This getter and the setter below share one DispId, so together they form a single
        /// indexed property keyed by strName; the name goes by reference in both directions.
        /// </summary>
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027124)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_CustomStorageString([In][Out][MarshalAs(UnmanagedType.BStr)] ref string strName);

        /// <summary>
        /// p1 carries the value to store; like the name, it is passed by reference in both
        /// directions.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027124)]
        [SpecialName]
        public virtual extern void set_CustomStorageString([In][Out][MarshalAs(UnmanagedType.BStr)] ref string strName, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string p1);

        /// <summary>
        /// lHints goes in and out by reference, so its value may differ after the call;
        /// ExtractRuntimeACDataElement takes the same argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809415)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Galtarix.Capture.DBLiteOptCom.IACDataElement ExtractSetupACDataElement([In][Out] ref int lHints);

        [DispId(1610809416)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Galtarix.Capture.DBLiteOptCom.IACDataElement ExtractRuntimeACDataElement([In][Out] ref int lHints);

        /// <summary>
        /// The module id travels by reference in both directions, unlike strModuleID in
        /// BatchCloseWithModuleID, which is in-only.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809425)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string CustomPublishedDataFolder([In][Out][MarshalAs(UnmanagedType.BStr)] ref string strModuleID);

        /// <summary>
        /// The child batch comes back through the Batch interface; the optional name is passed by
        /// reference, so the COM side may write it back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809448)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Batch ChildBatchCreate([In][Out][Optional][MarshalAs(UnmanagedType.BStr)] ref string strBatchName);

        [DispId(1610809449)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void BatchCloseWithModuleID([In][MarshalAs(UnmanagedType.BStr)] string strModuleID, [In] KfxDbState eNewState);

        /// <summary>
        /// Selects the child's batch class by name; the batch name here is in-only, unlike in
        /// ChildBatchCreate.
        /// </summary>
        [DispId(1610809472)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Batch ChildBatchCreateWithBatchClass([In][MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In][Optional][MarshalAs(UnmanagedType.BStr)] string strBatchName);

        /// <summary>
        /// Same as ChildBatchCreateWithBatchClass plus an optional GUID string.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(1610809482)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern Batch ChildBatchCreateWithBatchClass2([In][MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In][Optional][MarshalAs(UnmanagedType.BStr)] string strBatchName, [In][Optional][MarshalAs(UnmanagedType.BStr)] string strGUID);

        /// <summary>
        /// Keeps the by-reference batch name of ChildBatchCreate and adds an optional in-only GUID
        /// string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809483)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Batch ChildBatchCreate2([In][Out][Optional][MarshalAs(UnmanagedType.BStr)] ref string strBatchName, [In][Optional][MarshalAs(UnmanagedType.BStr)] string strGUID);

        [DispId(1610809487)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void BatchRecall();
    }
}
