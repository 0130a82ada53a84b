using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Collections;
using System.ComponentModel;
using Galtarix.Capture.SDK.Data;
namespace Galtarix.Capture.SDK.CustomModule
{
    /// <summary>
    ///   CustomModule Assembly
    /// </summary>
    [Microsoft.VisualBasic.CompilerServices.OptionText()]
    internal class NamespaceDoc
    {
    }

    /// <summary>
    ///   IBatch: Defined per IDL - Description of a public OdBatch class, which is a subset of the internalOdBatch class. IBatch is returned by NextBatchGet(), BatchOpen() and BatchCreate() on IRuntimeSession.
    /// </summary>
	public interface IBatch : IDisposable
	{
        /// <summary>
        ///   Batch Class ID
        /// </summary>
        int PubBatchDefID { get; }

        /// <summary>
        ///   Unique Batch ID
        /// </summary>
        int BatchId { get; }

        /// <summary>
        ///   Batch's last publication date/time (and version) based on Windows format
        /// </summary>
        string LastPublishedDate { get; }

        /// <summary>
        ///   Total Pages in Batch
        /// </summary>
        int DocumentCount { get; }

        /// <summary>
        ///   n - 1 access method for Batch
        /// </summary>
        [IndexerName("CustomStorageString")]
        string this[string strName] { get; set; }

        /// <summary>
        ///   Batch Name
        /// </summary>
        string Name { get; }

        string BatchClassName { get; }

        /// <summary>
        ///   GMT Create date/time string of Batch
        /// </summary>
        string CreateDate { get; }

        /// <summary>
        ///   Process Q ID. See  #kdbcProcessNone through #kdbcProcessOperations.  As well as entry in Process Q in the Process Q Table
        /// </summary>
        int ProcessID { get; }

        /// <summary>
        ///   Station ID of Process
        /// </summary>
        string StationID { get; }

        /// <summary>
        ///   Batch priority (bigger is higher)
        /// </summary>
        int Priority { get; }

        /// <summary>
        ///   Unique External Batch id number
        /// </summary>
        int ExternalBatchID { get; }
        
        /// <summary>
        ///   Current state of batch, see kdbaBatchReady to kdbaBatchError
        /// </summary>
        int State { get; }

        /// <summary>
        ///   Image directory (extracted-on-demand)
        /// </summary>
        string ImageDir { get; }

        /// <summary>
        ///   Image file within above directory (extracted on demand)
        /// </summary>
        [SpecialName]
        string get_ImageFile(int nImageID);

        /// <summary>
        ///   OCR working directory (extracted on demand)
        /// </summary>
        string OCRDir { get; }

        [SpecialName]
        string get_BitonalImageFile(int nImageID);

        [SpecialName]
        string get_ImageFileWithExt(int nImageID, string strExt);

        /// <summary>
        ///   Opens a batch
        /// </summary>
        void BatchOpen(int nRequestingProcessId);

        /// <summary>
        ///   Get the batch custom folder (same as the one returned by RuntimeSession.CustomDataFolder)
        /// </summary>
        string CustomPublishedDataFolder(string strModuleID);

        /// <summary>
        ///   Closes the batch
        /// </summary>
        void BatchClose(KfxDbState eNewState, KfxDbQueue eQueue, int nErrorCode, string strErrorText);

        /// <summary>
        ///   Export docs to XML file.
        /// </summary>
        void XMLExport(string strXMLRuntimeFileName, string strXMLSetupFileName = "");

        /// <summary>
        ///   Export certain docs to XML file.
        /// </summary>
        void XMLExportDocuments(string strXMLRuntimeFileName, int nFirstDoc, int nLastDoc = -1);

        /// <summary>
        ///   Export batch from XML file.
        /// </summary>
        void XMLExportBatchOnly(string strXMLRuntimeFileName, string strXMLSetupFileName = "");

        /// <summary>
        ///   Import batch from XML file.
        /// </summary>
        void XMLImport(string strXMLRuntimeFileName);

        /// <summary>
        ///   Import some docs from XML file.
        /// </summary>
        void XMLImportDocuments(string strXMLRuntimeFileName, int nFirstDoc = -1, int nLastDoc = -1);

        /// <summary>
        ///   Import batch from XML file.
        /// </summary>
        void XMLImportBatchOnly(string strXMLRuntimeFileName);

        /// <summary>
        ///   Generate unique id for docs
        /// </summary>
        short GenerateDocumentUniqueID();

        /// <summary>
        ///   Generate unique id for docs
        /// </summary>
        int GenerateDocumentUniqueID2();

        /// <summary>
        ///   Create Child Batch
        /// </summary>
        IBatch ChildBatchCreate(string strBatchName = "");

        bool ValidityCheck([Optional, DefaultParameterValue(null)] ref Hashtable oErrorCollection, [Optional, DefaultParameterValue(null)] ref Hashtable oWarningCollection);

        /// <summary>
        ///   Refresh batch from data source
        /// </summary>
        void Refresh();

        /// <summary>
        ///   Physically deletes the batch, as opposed to logically/virtually marking it as deleted
        /// </summary>
        void BatchDelete();

        IACDataElement ExtractSetupACDataElement(int nHints);

        IACDataElement ExtractRuntimeACDataElement(int nHints);

        IBatch ChildBatchCreate2(string strBatchName = "", string strGUID = null);

        /// <summary>
        ///   Closes the batch from a specific module
        /// </summary>
        void BatchCloseWithModuleID(string strModuleID, KfxDbState eNewState);

        /// <summary>
        ///   Station ID of scanning workstation. This is an alias for WorkCell
        /// </summary>
        string ScanStationID { get; }

        /// <summary>
        ///   User ID of scanner's user
        /// </summary>
        string ScanUser { get; }

        /// <summary>
        ///   Deprecated property
        /// </summary>
        int Reserved01 { set; }

        /// <summary>
        ///   Signifies if there are batch error documents.
        /// </summary>
        bool HasError { get; }

        /// <summary>
        ///   First batch field value
        /// </summary>
        string BatchFieldValue { get; }

        /// <summary>
        ///   Create Child Batch with Specified Batch Class
        /// </summary>
        IBatch ChildBatchCreateWithBatchClass(string strBatchClassName, string strBatchName = "");

        IBatch ChildBatchCreateWithBatchClass2(string strBatchClassName, string strBatchName = "", string strGUID = null);

        void BatchRecall();

        /// <summary>
        ///   GUID of batch
        /// </summary>
        string BatchGUID { get; }
    }

    /// <summary>
    ///   IBatchCollection: Collection of IBatch-derived objects Returned by IRuntimeSession's BatchCollection() properties, enumerable via a For Each loop in VB or VBA.
    /// </summary>
	public interface IBatchCollection : IEnumerable, IDisposable
	{
        /// <summary>
        ///   Refresh contents of collection from data source
        /// </summary>
        void Refresh(KfxDbFilter eFilterOptions, int nProcessID, KfxDbState eStates, bool bUserFilter = true);

        /// <summary>
        ///   Returns indexed batch in collection.
        /// </summary>
        IBatch this[object vntIndexKey] { get; }

        /// <summary>
        ///   Number of batches in collection
        /// </summary>
        int Count { get; }
    }

    /// <summary>
    ///   This collection represents field name used as batch field. The collection is available from IRuntimeSession.BatchFieldNamesCollection.
    /// </summary>
    public interface IBatchFieldNamesCollection : IEnumerable, IDisposable
    {
        /// <summary>
        /// The value of the Batch filed at specified index.
        /// </summary>
        string this[object vntIndexKey] { get; }

        /// <summary>
        ///   Total count of all batch field values
        /// </summary>
        int Count { get; }

        /// <summary>
        ///   WEnsures that the collection return information about current batches in the Database.
        /// </summary>
        void Refresh(bool bUserFilter = true);
    }

    /// <summary>
    /// This collection represents all unique field valies used for a specific field name (as batch field). 
    /// The collection is created by <see cref="IRuntimeSession.get_BatchFieldValuesCollection"/>.
    /// </summary>
    public interface IBatchFieldValuesCollection : IEnumerable, IDisposable
    {
        /// <summary>
        /// The value of the Batch filed at specified index.
        /// </summary>
        string this[object vntIndexKey] { get; }

        /// <summary>
        ///   Total count of all batch field values
        /// </summary>
        int Count { get; }

        /// <summary>
        ///   WEnsures that the collection return information about current batches in the Database.
        /// </summary>
        void Refresh(string strBatchFieldName);
    }

    /// <summary>
    /// Login object within Custom DLL
    /// </summary>
    public interface ILogin : IDisposable
    {
        /// <summary>
        ///   Initialize and login to the capture environment. Should always be the first call on ILogin otherwise it may return incorrect result or not work at all.
        /// </summary>
        void Login(string strRes1 = "", string strRes2 = "");

        bool EnableSecurityBoost { get; set; }

        /// <summary>
        /// Gets the <see cref="IRuntimeSession"/> object instance most recently created by the login object.
        /// </summary>
        IRuntimeSession RuntimeSession { get; }

        int ProcessID { get; }

        string ApplicationName { get; set; }

        string Version { get; set; }

        void ValidateUser(string strUniqueID, bool bShowDlg = true, string strUserID = "", string strPwd = "");

        /// <summary>
        ///   Developers should use this to log errors caught in top-level error handlers. This method does not really log the errors, but invokes logging that is specified by the registry setting
        /// </summary>
        /// <param name="bRaise">If True, then will raise an errors as specified by 1 to 3 error codes  plus appropriate text and linenumber.</param>
        void LogError(ref int nErrCode1, ref int nErrCode2, ref int nErrCode3, ref string strSource, ref int nLineNum, ref string strDesc, [Optional, DefaultParameterValue(false)] ref bool bRaise);

        /// <summary>
        ///   Log out from the capture environment. This should always be the last call made on ILogin before releasing the object/reference. This method has no effect if already logged out (in other words, it's safe to call multiple entries).
        /// </summary>
        void Logout();
    }

    /// <summary>
    ///   ILogin2: Combination of ILogin and IRuntimeSesssion for C#, since this capability is unavailable, and login.ILogin+login.RuntimeSession approach just won't work
    /// </summary>
    public interface ILogin2 : IDisposable
    {
        /// <summary>
        ///   Initialize and login to the capture environment. Should always be the first call on ILogin otherwise it may return incorrect result or not work at all.
        /// </summary>
        void Login(string strRes1 = "", string strRes2 = "");

        /// <summary>
        ///   Should always be 0 unless called as reentrant - IE Login, NextBatchGet, ServicePackversion
        /// </summary>
        bool EnableSecurityBoost { get; set; }

        /// <summary>
        /// Gets the <see cref="IRuntimeSession"/> object instance most recently created by the login object.
        /// </summary>
        IRuntimeSession RuntimeSession { get; }

        /// <summary>
        ///   Process code for application - assigned at login (0 if the use has not callled SetProcessID)
        /// </summary>
        int ProcessID { get; }

        string ApplicationName { get; set; }

        string Version { get; set; }

        void ValidateUser(string strUniqueID, bool bShowDlg = true, string strUserID = "", string strPwd = "");

        void LogError(ref int nErrCode1, ref int nErrCode2, ref int nErrCode3, ref string strSource, ref int nLineNum, ref string strDesc, [Optional, DefaultParameterValue(false)] ref bool bRaise);

        void Logout();

        void ValidateUser2(string strUsername, string strPassword);

        /// <summary>
        ///   Command no longer used but left in place
        /// </summary>
        bool SharedUserProfileModel { get; set; }

        /// <summary>
        ///   Enable reporting monitoring logging for Custom Modules
        /// </summary>
        bool EnableReporting { get; set; }

        /// <summary>
        ///   Enable changed user
        /// </summary>
        bool SupportUserChanged { get; set; }
    }

    /// <summary>
    ///   Process object
    /// </summary>
    public interface IProcess : IDisposable
    {
        /// <summary>
        ///   Process ID or code
        /// </summary>
        int ProcessID { get; }

        /// <summary>
        ///   Process name - usually the same as the project name
        /// </summary>
        string Name { get; }

        /// <summary>
        ///   Version of project
        /// </summary>
        int VersionNumber { get; }

        string Description { get; }

        string FilterName { get; }

        string Program { get; }

        string CommandLineParameters { get; }

        string SetupCommandLineParameters { get; }

        string SetupProgram { get; }

        int ImageIndex { get; }

        /// <summary>
        ///   Globally-unique ID for the ANYWHERE process
        /// </summary>
        string UniqueID { get; }
    }

    /// <summary>
    ///   Collection of IProcess objects
    /// </summary>
    public interface IProcessCollection : IEnumerable, IDisposable
    {
        /// <summary>
        ///   Allows a reference to the IRuntimeSession object to be passed in before the object is initialized and returned
        /// </summary>
        IRuntimeSession RuntimeSession { set; }

        IProcess this[object vntIndexKey] { get; }

        /// <summary>
        ///   Count of the number of processes that exist
        /// </summary>
        int Count { get; }

        /// <summary>
        ///   Ensures that the collection returns fresh information
        /// </summary>
        void Refresh();
    }

    /// <summary>
    ///   Published Batch Class
    /// </summary>
    public interface IPublishedBatchClass : IDisposable
    {
        /// <summary>
        /// Name of the batch class
        /// </summary>
        string Name { get; set; }
    }

    /// <summary>
    ///   Collection of  Published Batch Classes
    /// </summary>
    public interface IPublishedBatchClassCollection : IEnumerable, IDisposable
    {
        /// <summary>
        ///   Indexed published batch class
        /// </summary>
        IPublishedBatchClass this[object vntIndexKey] { get; }

        /// <summary>
        ///   Published batch count
        /// </summary>
        int Count { get; }

        /// <summary>
        ///   Refreshes published batch class collection
        /// </summary>
        void Refresh([Optional, DefaultParameterValue(true)] ref bool bUserFilter);
    }

    /// <summary>
    ///   IRuntimeSession: Session object
    /// </summary>
    public interface IRuntimeSession : IDisposable
    {
        /// <summary>
        ///   ANYWHERE_BATCH_AVAILABLE event sink - ATL
        /// </summary>
        event BatchAvailableEventHandler BatchAvailable;

        /// <summary>
        ///   ANYWHERE_SESSION_TIMEOUT sink
        /// </summary>
        event TimeoutEventHandler<TimeoutEventArg> OnSessionTimeOut;

        string ImportExportLog { set; }

        [IndexerName("PublishedBatchClassCollection")]
        IPublishedBatchClassCollection this[bool bUserFilter = true] { get; }

        [SpecialName]
        IBatchCollection get_BatchCollection(KfxDbFilter eFilterOptions = 0, int nProcessID = 0, KfxDbState eStates = 0, bool bUserFilter = true);

        IProcessCollection ProcessCollection { get; }

        bool ScanEnabled { get; }
        /// <summary>
        /// Location of the Installation
        /// </summary>
        string InstallPath { get; }

        string StationID { get; }

        string UserID { get; }

        string UserName { get; }

        short ServicePackVersion { get; }

        int ProcessID { get; set; }

        IBatch BatchCreate(string strBatchClassName, string strBatchName, int nProcessID);

        IBatch NextBatchGet(int nRequestingProcessId, KfxDbFilter eFilterOptions = KfxDbFilter.KfxDbFilterOnProcess | KfxDbFilter.KfxDbFilterOnStates | KfxDbFilter.KfxDbSortOnPriorityDescending, KfxDbState eStates = KfxDbState.KfxDbBatchReady);

        IBatch BatchOpen(int nBatchID, int nRequestingProcessId);

        bool KfxLogging(bool bEnabled, string strOptions);

        /// <summary>
        ///   Returns the custom data folder name based on current batch else the custom folder for this custom module
        /// </summary>
        string CustomDataFolder(ref string strModuleID);

        /// <summary>
        ///   Logs a message. If valid format, will be displayed on the monitoring configuration UI. Not written to Event Viewer
        /// </summary>
        void LogMonitoringMessage(string strMessage);

        /// <summary>
        ///   Set the Filter to use in NextBatchFilteredGet()
        /// </summary>
        bool SetBatchFilter(string strFilterStringXML);

        /// <summary>
        ///   Return next available batch using BatchFilter, or nothing if none are availabile
        /// </summary>
        IBatch NextBatchFilteredGet();

        [SpecialName]
        IBatchCollection get_BatchCollectionFiltered(bool bUserFilter = true);

        [SpecialName]
        IBatchFieldNamesCollection get_BatchFieldNamesCollection(bool bUserFilter = true);

        [SpecialName]
        IBatchFieldValuesCollection get_BatchFieldValuesCollection(string strBatchFieldName);

        /// <summary>
        ///   Return value indicating if a huge batch field table exists
        /// </summary>
        bool CanFilterOnBatchField();

        /// <summary>
        ///   Create a new batch, give it a GUID and return it
        /// </summary>
        IBatch BatchCreate2(string strBatchClassName, string strBatchName, int nProcessID, string strGUID = null);

        /// <summary>
        ///   Allows sp1 functionality in SDK C# apps without forms, this would not typically used by coding  apps
        /// </summary>
        void AssignHandler(IntPtr hWnd);

        public delegate void BatchAvailableEventHandler();
    }

    /// <summary>
    ///   KfxDbError: Error Numbers
    /// </summary>
    public enum KfxDbError
    {
        /// <summary>
        ///   Process ID is invalid in the given context
        /// </summary>
        KfxDbInvalidProcessId = 4006,

        /// <summary>
        ///   Invalid argument to a function/method
        /// </summary>
        KfxDbInvalidArgument,

        /// <summary>
        ///   Feature not supported at this time
        /// </summary>
        KfxDbNotSupported,

        /// <summary>
        ///   Session is already locked, and Lock-on-Open is on. To unlock: 
        ///  1) Close the batch 
        ///  2) Remove lock using Operations with batch still open. 
        ///  3) Force process exit
        /// </summary>
        KfxDbBatchIsAlreadyLocked,

        /// <summary>
        ///   Only one session can be locked at the time per user
        /// </summary>
        KfxDbOnlyOneBatchMayBeLocked,

        /// <summary>
        ///   Not locked in Lock-on-Open mode when attempting to close the batch
        /// </summary>
        KfxDbBatchIsNotLocked,

        /// <summary>
        ///   Wrong Q routine when attempt to close the batch
        /// </summary>
        KfxDbWrongProcess,

        /// <summary>
        ///   Too many pages per batch
        /// </summary>
        KfxDbTooManyPages,

        /// <summary>
        ///   Invalid Q state - value out of range or otherwise invalid
        /// </summary>
        KfxDbInvalidState = 4020,

        /// <summary>
        ///   Invalid filter - value out of range or otherwise invalid
        /// </summary>
        KfxDbInvalidFilter,

        /// <summary>
        ///   Invalid queue - value out of range or other wise invalid
        /// </summary>
        KfxDbInvalidQueue,

        /// <summary>
        ///   Invalid unique ID
        /// </summary>
        KfxDbInvalidUniqueId,

        /// <summary>
        ///   Invalid user name and/or password
        /// </summary>
        KfxDbInvalidUser,

        /// <summary>
        ///   No rights for this user
        /// </summary>
        KfxDbNoRights,

        /// <summary>
        /// Obsolete interface1
        /// </summary>
        KfxDbObsoleteInterface1 = 4030,

        /// <summary>
        ///   System has already logged in
        /// </summary>
        KfxDbLoggedIn = 4040,

        /// <summary>
        ///   logon user bad response from server
        /// </summary>
        KfxDbBadResponse = 4041,

        /// <summary>
        /// Invalid pub Batch def id
        /// </summary>
        KfxDbInvalidPubBatchDefID,

        /// <summary>
        /// No volume
        /// </summary>
        KfxDbNoVolume,

        /// <summary>
        /// Already logged out
        /// </summary>
        KfxDbAlreadyLoggedOut,

        /// <summary>
        /// Child batch still open
        /// </summary>
        KfxDbChildBatchStillOpen,

        /// <summary>
        /// Can't create child batch because there's a batch total
        /// </summary>
        KfxDbCannotCreateChildWhenThereIsBatchTotal,

        /// <summary>
        /// Can not create child batch from child batch
        /// </summary>
        KfxDbCannotCreateChildFromChildBatch,

        /// <summary>
        /// Cannot create child batch from a batch that has been partially released
        /// </summary>
        KfxDbCannotCreateChildFromPartialReleasedBatch,

        /// <summary>
        /// Failed to create child batch
        /// </summary>
        KfxDbFailedToCreateChildBatch
    }

    /// <summary>
    ///   KfxDbFilter: Filter bit flags
    /// </summary>
    public enum KfxDbFilter
    {
        /// <summary>
        ///   Only those batches in process ID
        /// </summary>
        KfxDbFilterOnProcess = 1,

        /// <summary>
        ///   Only those batches in state
        /// </summary>
        KfxDbFilterOnStates = 2,

        /// <summary>
        ///   Sort (on NextBatchGet() by highest priority)
        /// </summary>
        KfxDbSortOnPriorityDescending = 4
    }

    /// <summary>
    ///   KfxDbProcessId: Process IDs
    /// </summary>
    public enum KfxDbProcessId
    {
        KfxDbProcessNone = 0,
        KfxDbProcessScan = 1,
        KfxDbProcessQualityControl = 2,
        KfxDbProcessFormsProcessing = 3,
        KfxDbProcessIndex = 4,
        KfxDbProcessVerify = 5,
        KfxDbProcessOcr = 6,
        KfxDbProcessRelease = 7,
        KfxDbProcessOperations = 8,
        KfxDbProcessPdf = 14999
    }

    /// <summary>
    ///   KfxDbQueue: Queue enums
    /// </summary>
    public enum KfxDbQueue
    {
        /// <summary>
        ///   Queue it in the same Q
        /// </summary>
        KfxDbQueueSame = 1,

        /// <summary>
        ///   Purposely advance the Q
        /// </summary>
        KfxDbQueueNext,

        /// <summary>
        ///   Q it with an error code in the exception Q - state handled by server
        /// </summary>
        KfxDbQueueException,

        /// <summary>
        ///   Q it with an error code in the exception Q and set state to kdbcBatchError
        /// </summary>
        KfxDbQueueForcedException,

        /// <summary>
        ///   Q it with a rollback to the previous process
        /// </summary>
        KfxDbQueueRollback
    }

    /// <summary>
    ///   KfxDbState: Batch state enums
    /// </summary>
    public enum KfxDbState
    {
        /// <summary>
        ///   Batch not in use at the moment
        /// </summary>
        KfxDbBatchReady = 2,

        /// <summary>
        ///   Batch in use by process that did the NextBatch()
        /// </summary>
        KfxDbBatchInProgress = 4,

        /// <summary>
        ///   Batch may not be opened/committed. Call restart task operation function to turn back on  this bit
        /// </summary>
        KfxDbBatchSuspended = 8,

        /// <summary>
        ///   Batch has exception documents
        /// </summary>
        KfxDbBatchError = 32,

        KfxDbBatchCompleted = 64,

        /// <summary>
        ///   Batch is reserved for publishing
        /// </summary>
        KfxDbBatchReserved = 128,

        /// <summary>
        ///   Batch has been opened for one time update of the induct
        /// </summary>
        KfxDbBatchInProgress2 = 512
    }

    public delegate void TimeoutEventHandler<TEventArgs>(TEventArgs e) where TEventArgs : EventArgs;
}

namespace Galtarix.Capture.SDK.CustomModule.My
{
    /// <summary>
    ///   "My" stuff
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    [GeneratedCode("MyTemplate", "10.0.0.0")]
    internal class MyApplication : Microsoft.VisualBasic.ApplicationServices.ApplicationBase
    {
        [DebuggerNonUserCode]
        public MyApplication()
        {
        }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    [GeneratedCode("MyTemplate", "10.0.0.0")]
    internal class MyComputer : Microsoft.VisualBasic.Devices.Computer
    {

        [EditorBrowsable(EditorBrowsableState.Never)]
        [DebuggerHidden]
        public MyComputer() : base()
        {
        }
    }
}
namespace Galtarix.Capture.SDK.CustomModule
{
    /// <summary>
    /// This is a custom exception class for Anywhere
    /// </summary>
    [Microsoft.VisualBasic.CompilerServices.OptionText()]
    public class CannotCreateChildFromCurrentBatchException : Data.DorvolinException
    {
        /// <summary>
        /// Needed for setuploadframe
        /// </summary>
        private const string cm_strDBLiteModule = "Galtarix.DBLite";

        /// <summary>
        /// Help
        /// </summary>
        /// <param name="strMsg">The message passed in to be built into the description</param>
        /// <param name="errNum">The error number</param>
        /// <remarks>
        /// This class is used to construct OCS exceptions which subsume complexity of constructing 
        /// exceptions with the right values for source, description, help file, help context and error number.
        /// If a source object is available, the constructor using the source object must be used.
        /// </remarks>
        public CannotCreateChildFromCurrentBatchException(string strMsg, KfxDbError errNum)
            : base(cm_strDBLiteModule, (int)errNum, strMsg)
        {
        }

        /// <summary>
        /// Help
        /// </summary>
        /// <param name="strMsg">The message passed in to be built into the description</param>
        /// <param name="errNum">The error number</param>
        /// <param name="oSource">A reference to the object that is generating this exception</param>
        /// <remarks>
        /// This class is used to construct OCS exceptions which subsume complexity of constructing 
        /// exceptions with the right values for source, description, help file, help context and error number.
        /// </remarks>
        public CannotCreateChildFromCurrentBatchException(string strMsg, KfxDbError errNum, object oSource)
            : base(cm_strDBLiteModule, RuntimeHelpers.GetObjectValue(oSource), (int)errNum, strMsg)
        {
        }
    }

    /// <summary>
    /// This is a custom exception class for Anywhere
    /// </summary>
    [Microsoft.VisualBasic.CompilerServices.OptionText()]
    public class FailedToCreateChildBatchException : Data.DorvolinException
    {
        /// <summary>
        /// Needed for setuploadframe
        /// </summary>
        private const string cm_strDBLiteModule = "Galtarix.DBLite";

        /// <summary>
        /// Help
        /// </summary>
        /// <param name="strMsg">The message passed in to be built into the description</param>
        /// <param name="errNum">The error number</param>
        /// <remarks>
        /// This class is used to construct OCS exceptions which subsume complexity of constructing 
        /// exceptions with the right values for source, description, help file, help context and error number.
        /// If a source object is available, the constructor using the source object must be used.
        /// </remarks>
        public FailedToCreateChildBatchException(string strMsg, KfxDbError errNum)
            : base(cm_strDBLiteModule, (int)errNum, strMsg)
        {
        }

        /// <summary>
        /// Help
        /// </summary>
        /// <param name="strMsg">The message passed in to be built into the description</param>
        /// <param name="errNum">The error number</param>
        /// <param name="oSource">A reference to the object that is generating this exception</param>
        /// <remarks>
        /// This class is used to construct OCS exceptions which subsume complexity of constructing 
        /// exceptions with the right values for source, description, help file, help context and error number.
        /// </remarks>
        public FailedToCreateChildBatchException(string strMsg, KfxDbError errNum, object oSource)
            : base(cm_strDBLiteModule, RuntimeHelpers.GetObjectValue(oSource), (int)errNum, strMsg)
        {
        }
    }
    /// <summary>
    /// This is a custom exception class for InvalidArgumentException
    /// </summary>
    /// <remarks></remarks>
    [Microsoft.VisualBasic.CompilerServices.OptionText()]
    public class InvalidArgumentException : Data.DorvolinException
    {
        /// <summary>
        /// Needed for setuploadframe
        /// </summary>
        private const string cm_strDBLiteModule = "Galtarix.DBLite";

        /// <summary>
        /// Help
        /// </summary>
        /// <param name="strMsg">The message passed in to be built into the description</param>
        /// <param name="errNum">The error number</param>
        /// <remarks>
        /// This class is used to construct OCS exceptions which subsume complexity of constructing 
        /// exceptions with the right values for source, description, help file, help context and error number.
        /// If a source object is available, the constructor using the source object must be used.
        /// </remarks>
        public InvalidArgumentException(string strMsg, KfxDbError errNum)
            : base(cm_strDBLiteModule, (int)errNum, strMsg)
        {
        }

        /// <summary>
        /// Help
        /// </summary>
        /// <param name="strMsg">The message passed in to be built into the description</param>
        /// <param name="errNum">The error number</param>
        /// <param name="oSource">A reference to the object that is generating this exception</param>
        /// <remarks>
        /// This class is used to construct OCS exceptions which subsume complexity of constructing 
        /// exceptions with the right values for source, description, help file, help context and error number.
        /// </remarks>
        public InvalidArgumentException(string strMsg, KfxDbError errNum, object oSource)
            : base(cm_strDBLiteModule, RuntimeHelpers.GetObjectValue(oSource), (int)errNum, strMsg)
        {
        }
    }

    /// <summary>
    /// This is a custom exception class for InvalidOperationException
    /// </summary>
    /// <remarks></remarks>
    [Microsoft.VisualBasic.CompilerServices.OptionText()]
    public class InvalidOperationException : Data.DorvolinException
    {
        /// <summary>
        /// Needed for setuploadframe
        /// </summary>
        private const string cm_strDBLiteModule = "Galtarix.DBLite";

        /// <summary>
        /// Help
        /// </summary>
        /// <param name="strMsg">The message passed in to be built into the description</param>
        /// <param name="errNum">The error number</param>
        /// <remarks>
        /// This class is used to construct OCS exceptions which subsume complexity of constructing 
        /// exceptions with the right values for source, description, help file, help context and error number.
        /// If a source object is available, the constructor using the source object must be used.
        /// </remarks>
        public InvalidOperationException(string strMsg, KfxDbError errNum)
            : base(cm_strDBLiteModule, (int)errNum, strMsg)
        {
        }

        /// <summary>
        /// Help
        /// </summary>
        /// <param name="strMsg">The message passed in to be built into the description</param>
        /// <param name="errNum">The error number</param>
        /// <param name="oSource">A reference to the object that is generating this exception</param>
        /// <remarks>
        /// This class is used to construct OCS exceptions which subsume complexity of constructing 
        /// exceptions with the right values for source, description, help file, help context and error number.
        /// </remarks>
        public InvalidOperationException(string strMsg, KfxDbError errNum, object oSource)
            : base(cm_strDBLiteModule, RuntimeHelpers.GetObjectValue(oSource), (int)errNum, strMsg)
        {
        }
    }
    /// <summary>
    /// This is a custom exception class for LicensingException
    /// </summary>
    /// <remarks></remarks>
    [Microsoft.VisualBasic.CompilerServices.OptionText()]
    public class LicensingException : Data.DorvolinException
    {
        /// <summary>
        /// Needed for setuploadframe
        /// </summary>
        private const string cm_strDBLiteModule = "Galtarix.DBLite";

        /// <summary>
        /// Help
        /// </summary>
        /// <param name="strMsg">The message passed in to be built into the description</param>
        /// <param name="errNum">The error number</param>
        /// <remarks>
        /// This class is used to construct OCS exceptions which subsume complexity of constructing 
        /// exceptions with the right values for source, description, help file, help context and error number.
        /// If a source object is available, the constructor using the source object must be used.
        /// </remarks>
        public LicensingException(string strMsg, KfxDbError errNum)
            : base(cm_strDBLiteModule, (int)errNum, strMsg)
        {
        }

        /// <summary>
        /// Help
        /// </summary>
        /// <param name="strMsg">The message passed in to be built into the description</param>
        /// <param name="errNum">The error number</param>
        /// <param name="oSource">A reference to the object that is generating this exception</param>
        /// <remarks>
        /// This class is used to construct OCS exceptions which subsume complexity of constructing 
        /// exceptions with the right values for source, description, help file, help context and error number.
        /// </remarks>
        public LicensingException(string strMsg, KfxDbError errNum, object oSource)
            : base(cm_strDBLiteModule, RuntimeHelpers.GetObjectValue(oSource), (int)errNum, strMsg)
        {
        }
    }
    /// <summary>
    /// This is a custom exception class for LoginException
    /// </summary>
    /// <remarks></remarks>
    [Microsoft.VisualBasic.CompilerServices.OptionText()]
    public class LoginException : Data.DorvolinException
    {
        /// <summary>
        /// Needed for setuploadframe
        /// </summary>
        private const string cm_strDBLiteModule = "Galtarix.DBLite";

        /// <summary>
        /// Help
        /// </summary>
        /// <param name="strMsg">The message passed in to be built into the description</param>
        /// <param name="errNum">The error number</param>
        /// <remarks>
        /// This class is used to construct OCS exceptions which subsume complexity of constructing 
        /// exceptions with the right values for source, description, help file, help context and error number.
        /// If a source object is available, the constructor using the source object must be used.
        /// </remarks>
        public LoginException(string strMsg, KfxDbError errNum)
            : base(cm_strDBLiteModule, (int)errNum, strMsg)
        {
        }

        /// <summary>
        /// Help
        /// </summary>
        /// <param name="strMsg">The message passed in to be built into the description</param>
        /// <param name="errNum">The error number</param>
        /// <param name="oSource">A reference to the object that is generating this exception</param>
        /// <remarks>
        /// This class is used to construct OCS exceptions which subsume complexity of constructing 
        /// exceptions with the right values for source, description, help file, help context and error number.
        /// </remarks>
        public LoginException(string strMsg, KfxDbError errNum, object oSource)
            : base(cm_strDBLiteModule, RuntimeHelpers.GetObjectValue(oSource), (int)errNum, strMsg)
        {
        }
    }
    /// <summary>
    /// This event argument provides the necessary information to the session timeout event handler
    /// </summary>
    /// <remarks></remarks>
    [Microsoft.VisualBasic.CompilerServices.OptionText()]
    public class TimeoutEventArg : EventArgs
    {
        private bool m_bProcessed;
        private int m_nExpire;

        /// <summary>
        /// This handler will be invoked with the specified event argument when a timeout occurs.
        /// </summary>
        /// <param name="bProcessed"><c>true</c> if the handler has done its work; otherwise <c>false</c></param>
        /// <param name="nExpire">The total expire time</param>
        /// <ckremarks><para>When a timeout event occurs, an event handler will be invoked with 
        /// a TimeoutEventArg instance being sent. This handler will respond to user's action,
        /// and then justifies whether to continue operating on batches without causing 
        /// corrupted data. If the handler tells the client to stop processing current batch, 
        /// the client must ensure the batch is closed. But the batch publishing can not be canceled, 
        /// so the handler must wait until this is done.</para>
        /// <para>The process that handles this event must be lightweight; if it does not, 
        /// it can cause hang-up of the entire station.</para></ckremarks>
        public TimeoutEventArg(bool bProcessed, int nExpire)
        {
            m_bProcessed = bProcessed;
            m_nExpire = nExpire;
        }

        /// <summary>
        /// Indicates whether the ballot/batch publishing has been cancelled.
        /// The handler should set <c>true</c> after all the works has been done.
        /// </summary>
        public bool Processed
        {
            get
            {
                return m_bProcessed;
            }
            set
            {
                m_bProcessed = value;
            }
        }

        /// <summary>
        /// the total expire time, in seconds
        /// </summary>
        public int Expire
        {
            get
            {
                return m_nExpire;
            }
        }
    }
}
