/*
 * Keeps the scanner profiles of one scan source in a local folder and, optionally, in a shared
 * folder under the server path that other stations also read. Setting SourceName derives both
 * paths, reads the .local and .sync marker files to decide which copy governs, and pulls newer
 * shared profiles down. Changes to the shared area run under a KdoFileSemaphore and are staged
 * through ".update" and ".save" copies, so an interrupted change can be rolled forward or back.
 * SharedProfileMod.xml holds a timestamp per shared folder; these timestamps, compared with one
 * second of tolerance, decide which side is newer.
 */
using System;
using System.Collections;
using System.Text;
using System.Runtime.InteropServices;
using System.Diagnostics;
using System.IO;
using Microsoft.Win32;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Serialization;
using System.Reflection;

using Galtarix.RENLETEC.Configuration;
using Galtarix.RENLETEC.Interop;
using Galtarix.RENLETEC.ScanSourceXml;
using Galtarix.KfxFileSys;
using Galtarix.VrsInfo;
using Galtarix.RENLETEC.Log;
using Galtarix.AC_RENLETEC;
using Galtarix.ACConfiguration;
using Galtarix.RENLETEC.Xml;

namespace Galtarix.AscentCapture.ScanSource
{
    [GuidAttribute("4E16FA6D-1C34-4ba3-A739-1A8E32BBC578")]
    [ProgId("Galtarix.AscentCapture.ScanSource.ScanSource")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    public partial class ScanSource : IScanSource, IDisposable
    {
        /// <summary>
        /// Instance lock around state.txt and the marker files; being per object, it only orders
        /// calls made through this same ScanSource.
        /// </summary>
        private object m_oLockObject = new object();
        #region Constant declarations
        /// <summary>
        /// Used by GetAvailableProfiles; each scan profile is one .ini file in the source's local
        /// folder.
        /// </summary>
        private const string cm_strProfileFileSearchPattern = "*.ini";

        private static readonly string cm_strScanProfileExt = ".ini";

        /// <summary>
        /// A VRS profile sits beside its .ini as a .cps file with the same base name.
        /// </summary>
        private static readonly string cm_strVRSProfileExt = ".cps";
        private static readonly string cm_strLocalFolderName = "ScannerProfiles";
        private static readonly string cm_strSharedFolderName = "SharedScannerProfiles";
        private static readonly string cm_strSharedXMLFileName = "SharedProfileMod.xml";
        /// <summary>
        /// ".update" marks a copy still being built and ".save" the copy being replaced; both are
        /// transient, and CrashRecovery or CrashCleanup resolves any that are left behind.
        /// </summary>
        private static readonly string cm_strUpdateExt = ".update";
        private static readonly string cm_strSaveExt = ".save";
        /// <summary>
        /// Names of empty marker files in a local source folder: "&lt;source&gt;.local" means its
        /// profiles differ from the shared copy; "&lt;source&gt;.sync" means they follow it, and
        /// its write time holds the shared timestamp last taken.
        /// </summary>
        private static readonly string cm_strLocalExt = ".local";
        private static readonly string cm_strSyncExt = ".sync";
        /// <summary>
        /// Lies in the local source folder; its first line is the last non-empty ProfileName set
        /// for that source, which GetDefaultProfile reads back.
        /// </summary>
        private static readonly string cm_strStateFile = "state.txt";
        #endregion //Constant declarations

        #region Static data
        /// <summary>
        /// Resolved once, at type initialization, from AscentInfo; all instances share these roots
        /// and the folders derived from them below.
        /// </summary>
        private static string sm_strAscentServerFiles = AscentInfo.ServerPath;
        private static string sm_strAscentLocalFiles = AscentInfo.LocalPath;
        /// <summary>
        /// Shared by all instances; holds the parsed SharedProfileMod.xml so that readers using the
        /// default cache flag need not parse the file each time.
        /// </summary>
        private static CachedProfileXml sm_oCachedProfileXml;
        
        private static ACConfig sm_oAcConfig;
        #endregion

        #region Member Variables
        /// <summary>
        /// &lt;local root&gt;\ScannerProfiles holds one subfolder per source, named by the
        /// ValidName form of SourceName.
        /// </summary>
        private static string m_strLocalProfileParentFolder = Path.Combine(sm_strAscentLocalFiles, cm_strLocalFolderName);

        /// <summary>
        /// &lt;server root&gt;\SharedScannerProfiles holds the shared source folders and
        /// SharedProfileMod.xml, and is the folder passed to every KdoFileSemaphore in this class.
        /// </summary>
        private static string m_strSharedProfileParentFolder = Path.Combine(sm_strAscentServerFiles, cm_strSharedFolderName);

        private static string m_strSharedProfileXML = Path.Combine(m_strSharedProfileParentFolder, cm_strSharedXMLFileName);

        /// <summary>
        /// SourceName as given, trimmed; m_strFSSourceName below is its ValidName form, used for
        /// folder and marker file names.
        /// </summary>
        private string m_strSourceName;
        private string m_strFSSourceName;
        /// <summary>
        /// Stored in ValidName form so it can be joined to folder paths directly; the dialogs
        /// convert it back with OriginalName for display.
        /// </summary>
        private string m_strProfileName;

        /// <summary>
        /// Both are set together in SourceChanged; the local folder is created there, the shared
        /// one may not exist.
        /// </summary>
        private string m_strLocalProfilePath;
        private string m_strSharedProfilePath;

        /// <summary>
        /// Kept in step by SetUsingLocalProfiles and UpdateSourceProfileStatus: whenever shared
        /// profiles exist, those calls leave exactly one of these two flags true. The public
        /// SourceIsModified setter can change the first on its own.
        /// </summary>
        private bool m_bSourceIsModified;
        private bool m_bSourceProfilesAreShared;

        /// <summary>
        /// Equal to m_strLocalProfilePath, since GetShortPathName here copies the path unchanged;
        /// ScanProfilePath and VRSProfilePath are built from it.
        /// </summary>
        private string m_strLocalProfilePathShort;

        /// <summary>
        /// Set by UpdateSharedProfilesExist, true only when the shared source folder holds at least
        /// one .ini, and also set after a successful SaveProfilesAsShared; while false,
        /// SetUsingLocalProfiles writes no markers.
        /// </summary>
        private bool m_bSharedProfilesExist;

        private ProfNotifyClass m_oVRSProfNotify;
        /// <summary>
        /// The folder passed to SetVRSLocation when that folder exists; it is cleared when
        /// VRSInfo.dll is missing there, which makes GetConfigureScannerAssembly return null.
        /// </summary>
        private string m_strVRSBinaryPath;

        /// <summary>
        /// Every version that sets the full flag also sets the partial one; SetVRSLocation clears
        /// both before each check.
        /// </summary>
        private bool m_bVRSFullyCompatible;
        private bool m_bVRSPartiallyCompatible;

        /// <summary>
        /// Makes disposal run once; a second Dispose call returns at once.
        /// </summary>
        private bool m_bAlreadyDisposed = false;
        #endregion //Member Variables

        /// <summary>
        /// There are no short (8.3) names here: the short path is the path itself. Returns its
        /// length.
        /// </summary>
        public static int GetShortPathName(string path, StringBuilder shortPath, int shortPathLength)
        {
            // Clears the builder first so that a reused builder holds only the path; the length
            // argument is not read.
            shortPath.Length = 0;
            shortPath.Append(path);
            return path.Length;
        }
                
        #region Constructors/Destructors
        static ScanSource()
        {
            // Runs once before first use of the type: the configuration reader is initialized with
            // empty arguments and the cache is bound to the shared XML path, which
            // GetDisableSharingProfilesFromACConfig and every cached read rely on.
            sm_oAcConfig = new ACConfig();
            sm_oAcConfig.Initialize("", "");
            sm_oCachedProfileXml = new CachedProfileXml(m_strSharedProfileXML);
        }
        
        ~ScanSource()
        {
            // Reached only when Dispose was never called, since Dispose suppresses finalization.
            Dispose(false);
        }
        
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// bIsDisposing is not consulted: either way the only cleanup is disconnecting the profile
        /// notification, and a failure there is logged, not rethrown, so m_bAlreadyDisposed is
        /// still set.
        /// </summary>
        protected virtual void Dispose(bool bIsDisposing)
        {
            if (true == m_bAlreadyDisposed)
            {
                return;
            }

            try
            {
                DisconnectVRSProfileNotify();
            }
            catch (Exception e)
            {
                LogMessage(e.Message, 0, 0);
            }

            m_bAlreadyDisposed = true;
        }
        #endregion //Constructors/Destructors

        #region Properties
        public string SourceName
        {
            get
            {
                return m_strSourceName;
            }

            set
            {
                // Null becomes an empty string; every assignment, even of the same name, reruns
                // SourceChanged, which touches the file system and resets ProfileName.
                m_strSourceName = (null != value) ? value.Trim() : "";
                SourceChanged();
            }
        }

        public string ProfileName
        {
            get
            {
                return m_strProfileName;
            }

            set
            {
                // Trimmed and stored in ValidName form; the assignment then runs ProfileChanged,
                // which writes a non-empty name to state.txt.
                m_strProfileName = (null != value) ? value.Trim().ValidName() : "";
                ProfileChanged();
            }
        }

        public string ScanProfilePath
        {
            get
            {
                // Example: a short path <local>\Src and ProfileName Batch give
                // <local>\Src\Batch.ini; with no profile the result is an empty string, not a
                // path.
                if (!string.IsNullOrEmpty(ProfileName))
                {
                    // Path can be invalid if ProfileName contains not allowed chares.
                    string scanProfilePath = "";
                    try
                    {
                        scanProfilePath = Path.Combine(m_strLocalProfilePathShort, ProfileName + cm_strScanProfileExt);
                    }
                    catch (ArgumentException) { }
                    return scanProfilePath;
                }
                else
                {
                    return "";
                }
            }
        }

        public string VRSProfilePath
        {
            get
            {
                if (!string.IsNullOrEmpty(ProfileName))
                {
                    // Same folder and base name as ScanProfilePath, with the .cps extension.
                    return Path.Combine(m_strLocalProfilePathShort, ProfileName + cm_strVRSProfileExt);
                }
                else
                {
                    return "";
                }
            }
        }

        public bool SourceIsModified
        {
            get
            {
                // Set by the marker logic; a write through this setter changes neither marker
                // file.
                return m_bSourceIsModified;
            }
            set
            {
                m_bSourceIsModified = value;
            }
        }

        public bool SourceProfilesAreShared
        {
            get
            {
                return m_bSourceProfilesAreShared;
            }
        }
        #endregion //Properties
                
        #region Implementation

        /// <summary>
        /// Loads ScannerConfigUI.dll from the VRS folder by reflection, creates
        /// ScannerConfigUI.ConfigureScanner, sets its RunFromAscent property to true and shows it
        /// modally as a Form. Any exception is logged; the result is true only when the dialog
        /// closed with OK.
        /// </summary>
        public bool ShowAddScannerDialog()
        {
            DialogResult eDialogResult = DialogResult.Cancel;
            bool bCalledDialog = false;
            try
            {
                Assembly oConfigureScannerAssembly = GetConfigureScannerAssembly();
                if (null != oConfigureScannerAssembly)
                {
                    object oConfigureScanner = oConfigureScannerAssembly.CreateInstance("ScannerConfigUI.ConfigureScanner");
                    if (null != oConfigureScanner)
                    {
                        Type oConfigureScannerType = oConfigureScanner.GetType();
                        if (null != oConfigureScannerType)
                        {
                            // With these flags, SetProperty reaches a public or non-public
                            // instance property declared on the concrete type itself; an inherited
                            // one is not found.
                            oConfigureScannerType.InvokeMember("RunFromAscent", BindingFlags.DeclaredOnly | BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.SetProperty, null, oConfigureScanner, new object[] { true });

                            Form oConfigureScannerForm = oConfigureScanner as Form;

                            // The using block disposes the form once ShowDialog returns, whatever
                            // the result.
                            using (oConfigureScannerForm)
                            {
                                eDialogResult = oConfigureScannerForm.ShowDialog();
                                bCalledDialog = true;
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                LogMessage(e.Message, 0, 0);
            }
            
            // The user sees an error only here, after the catch, so a failure at any step of the
            // reflection chain ends in the same message box.
            if (false == bCalledDialog)
            {
                MessageBox.Show(ScanSourceResources.ShowAddScannerError, ScanSourceResources.ShowAddScannerErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            if (eDialogResult != DialogResult.OK)
            {
                return false;
            }
            else
            {
                return true;
            }

        }

        /// <summary>
        /// Opens the profile manager on the local source folder with the current profile
        /// preselected; on OK the chosen name goes through the ProfileName setter, so it is
        /// converted and written to state.txt. Cancel leaves ProfileName as it was.
        /// </summary>
        public bool ShowLoadProfileDialog()
        {
            bool bSelected = false;
            using (ProfileMgrForm oProfileMgrForm = new ProfileMgrForm())
            {
                oProfileMgrForm.CurrentSource = m_strSourceName;
                oProfileMgrForm.ProfileFolder = m_strLocalProfilePath;
                oProfileMgrForm.SelectedProfile = FileNameConverter.OriginalName(ProfileName);

                DialogResult eDialogResult = oProfileMgrForm.ShowLoadDialog();
                if (DialogResult.OK == eDialogResult)
                {
                    ProfileName = oProfileMgrForm.SelectedProfile;
                    bSelected = true;
                }
            }
            return bSelected;
        }

        public bool ShowSaveProfileDialog()
        {
            bool bSelected = false;
            using (ProfileMgrForm oProfileMgrForm = new ProfileMgrForm())
            {
                oProfileMgrForm.CurrentSource = m_strSourceName;
                oProfileMgrForm.ProfileFolder = m_strLocalProfilePath;
                oProfileMgrForm.SelectedProfile = FileNameConverter.OriginalName(ProfileName);

                DialogResult eDialogResult = oProfileMgrForm.ShowSaveDialog();
                if (DialogResult.OK == eDialogResult)
                {
                    // Order matters: the source is marked locally modified first, then the new
                    // name is stored, writing state.txt, and only then is the VRS profile saved
                    // under the folder named after that new ProfileName.
                    SetUsingLocalProfiles(true, DateTime.Now);
                    ProfileName = oProfileMgrForm.SelectedProfile;
                    SaveVRSProfile();
                    bSelected = true;
                }
            }
            return bSelected;
        }

        public bool ShowDeleteProfileDialog()
        {
            bool bSelected = false;
            using (ProfileMgrForm oProfileMgrForm = new ProfileMgrForm())
            {
                oProfileMgrForm.CurrentSource = m_strSourceName;
                oProfileMgrForm.ProfileFolder = m_strLocalProfilePath;
                oProfileMgrForm.SelectedProfile = FileNameConverter.OriginalName(ProfileName);

                DialogResult eDialogResult = oProfileMgrForm.ShowDeleteDialog();
                if (DialogResult.OK == eDialogResult)
                {
                    // Converted to ValidName form so that it matches both the file names on disk
                    // and the stored ProfileName in the comparison below.
                    string strSelectedProfile = oProfileMgrForm.SelectedProfile.ValidName();
                    // The source is marked modified only when an .ini or .cps file existed and was
                    // deleted; if that was the current profile, ProfileName is cleared, which
                    // leaves state.txt unchanged.
                    if (DeleteSelectedProfile(strSelectedProfile))
                    {
                        SetUsingLocalProfiles(true, DateTime.Now);

                        if (ProfileName.Equals(strSelectedProfile))
                        {
                            ProfileName = "";
                        }
                        bSelected = true;
                    }
                    else
                    {
                        bSelected = false;
                    }
                }
            }
            return bSelected;
        }

        /// <summary>
        /// Publishes the local profiles as the shared copy for this source. Returns true at once
        /// when the source already follows the shared copy, and false when the semaphore cannot be
        /// seized; exceptions are logged and rethrown.
        /// </summary>
        public bool SaveProfilesAsShared()
        {
            if (SourceProfilesAreShared)
            {
                return true;
            }
            bool bSuccessful = false;
            try
            {
                IKfxRobustFilesystem oKfxRobustFilesystem = new KfxRobustFilesystemClass();
                using (ComDisposer oKfxRobustFilesystemDisposer = new ComDisposer(oKfxRobustFilesystem))
                {
                    using (KdoFileSemaphore oFileSem = new KdoFileSemaphore(m_strSharedProfileParentFolder))
                    {
                        if (oFileSem.Seize())
                        {
                            // The new shared copy is built beside the live one as
                            // <shared>\<source>.update; the live folder is replaced only after the
                            // XML for it has been staged.
                            string strNewSharedFolderPath = m_strSharedProfilePath + cm_strUpdateExt;

                            // Runs under the semaphore and before the XML is read, so that an
                            // earlier interrupted change is resolved and the XML file exists when
                            // it is deserialized.
                            CheckSharedFolderIntegrity();

                            SharedProfileFolders oSharedFolders = null;
                            DeserializeSharedProfileXML(m_strSharedProfileXML, ref oSharedFolders);

                            // Merges rather than mirrors: for each file in the local folder,
                            // whichever of it and the same-named file in the live shared folder
                            // was written later goes into the .update copy, the local one winning
                            // ties. The source's marker files are stripped from the copy.
                            CopyProfileFolder(m_strLocalProfilePath, strNewSharedFolderPath, m_strFSSourceName, m_strSharedProfilePath);
                            
                            // The shared timestamp is the write time of the new folder itself, and
                            // the same value is stamped on the XML entry and on the .sync marker
                            // written below.
                            DateTime dtNow = oKfxRobustFilesystem.GetLastWriteTime(strNewSharedFolderPath);

                            oSharedFolders.SetDateTime(m_strSharedProfilePath, dtNow);
                            // Written as SharedProfileMod.xml.update first: once this file and the
                            // .update folder both exist, CrashRecovery can finish the swap if the
                            // process stops before the end.
                            SerializeSharedProfileXML((m_strSharedProfileXML + cm_strUpdateExt), oSharedFolders);

                            // The swap: live folder to .save, .update folder to live, .save
                            // removed; the XML then follows the same pattern with files.
                            RenameProfileFolder(m_strSharedProfilePath, m_strSharedProfilePath + cm_strSaveExt);
                            RenameProfileFolder(strNewSharedFolderPath, m_strSharedProfilePath);

                            oKfxRobustFilesystem.RemoveDirectory(m_strSharedProfilePath + cm_strSaveExt, true);
                            oKfxRobustFilesystem.MoveFile(m_strSharedProfileXML, m_strSharedProfileXML + cm_strSaveExt);
                            oKfxRobustFilesystem.MoveFile(m_strSharedProfileXML + cm_strUpdateExt, m_strSharedProfileXML);
                            oKfxRobustFilesystem.DeleteFile(m_strSharedProfileXML + cm_strSaveExt, true);

                            // Set here without rechecking, since the shared folder has just been
                            // written; this keeps SetUsingLocalProfiles below from returning
                            // early, so the .sync marker is written.
                            m_bSharedProfilesExist = true;                            
                            
                            SetUsingLocalProfiles(false, dtNow);

                            bSuccessful = true;
                        }
                    }
                }
            }
            catch (Exception e)
            {
                LogMessage(e.Message, 0, 0);
                throw;
            }
            return bSuccessful;
        }

        /// <summary>
        /// Forces a copy of the shared folder over the local one even when timestamps say the local
        /// copy is current; it still does nothing when the semaphore is not seized or the shared
        /// folder of this source is missing. Exceptions are logged and rethrown.
        /// </summary>
        public bool RevertToSharedProfiles()
        {
            bool bSuccessful = false;
            try
            {
                UpdateLocalFromShared(true);
                bSuccessful = true;
            }
            catch (Exception e)
            {
                LogMessage(e.Message, 0, 0);
                throw;
            }
            return bSuccessful;
            
        }

        /// <summary>
        /// Imports shared folders delivered in strUploadFolder, which must hold a
        /// SharedProfileMod.xml and one subfolder per entry, named by the last segment of the
        /// entry's path. Nothing happens when DisableSharingProfiles is 1 or the upload has no XML
        /// file.
        /// </summary>
        public bool UpdateFromRemote(string strUploadFolder)
        {
            bool bSuccessful = false;

            try
            {
                if (GetDisableSharingProfilesFromACConfig() != 1)
                {
                    IKfxRobustFilesystem oKfxRobustFilesystem = new KfxRobustFilesystemClass();
                    using (ComDisposer oKfxRobustFilesystemDisposer = new ComDisposer(oKfxRobustFilesystem))
                    {
                        // A site without shared profiles has no shared folder yet, and the semaphore lies in it.
                        oKfxRobustFilesystem.CreateDirectory(m_strSharedProfileParentFolder);
                        using (KdoFileSemaphore oFileSem = new KdoFileSemaphore(m_strSharedProfileParentFolder))
                        {
                            if (oFileSem.Seize())
                            {
                                CheckSharedFolderIntegrity();

                                string strRemoteSharedXMLFilePath = Path.Combine(strUploadFolder, cm_strSharedXMLFileName);
                                if (oKfxRobustFilesystem.FileExists(strRemoteSharedXMLFilePath, false))
                                {
                                    SharedProfileFolders oRemoteSharedFolders = null;
                                    // Read without the cache, which only mirrors the local
                                    // SharedProfileMod.xml.
                                    DeserializeSharedProfileXML(strRemoteSharedXMLFilePath, ref oRemoteSharedFolders, false);

                                    SharedProfileFolders oLocalSharedFolders = null;
                                    DeserializeSharedProfileXML(m_strSharedProfileXML, ref oLocalSharedFolders);

                                    foreach (SharedFolderElement oRemoteFolder in oRemoteSharedFolders.FolderElements)
                                    {
                                        bool bFolderOutdated = false;

                                        DateTime dtRemoteSyncTime = oRemoteSharedFolders.GetDateTime(oRemoteFolder.Name);

                                        // Entry names are full paths; only the last segment is
                                        // kept and rebased. Example: an entry ending in \Src maps
                                        // to <upload>\Src as the source and <shared parent>\Src as
                                        // the target.
                                        string strRemoteProfileFolderName = Path.GetFileName(oRemoteFolder.Name);

                                        string strRemoteSharedProfileFolderPath = Path.Combine(strUploadFolder, strRemoteProfileFolderName);

                                        string strLocalSharedProfileFolderPath = Path.Combine(m_strSharedProfileParentFolder, strRemoteProfileFolderName);

                                        // A folder is imported when it is present in the upload
                                        // and either the local XML has no entry for it or the
                                        // remote timestamp is more than one second later. Example:
                                        // remote 10:00:05 against local 10:00:04.5 falls within
                                        // the buffer and is skipped; remote 10:00:07 is imported.
                                        if (oKfxRobustFilesystem.DirectoryExists(strRemoteSharedProfileFolderPath, false))
                                        {
                                            if (oLocalSharedFolders.Exists(strLocalSharedProfileFolderPath))
                                            {
                                                DateTime dtLocalSyncTime = oLocalSharedFolders.GetDateTime(strLocalSharedProfileFolderPath);
                                                if (DateTimeCompareWithBuffer(dtRemoteSyncTime, dtLocalSyncTime) > 0)
                                                {
                                                    bFolderOutdated = true;
                                                }
                                            }
                                            else
                                            {
                                                bFolderOutdated = true;
                                            }
                                        }

                                        if (bFolderOutdated)
                                        {

                                            string strTempLocalSharedProfileFolderPath = strLocalSharedProfileFolderPath + cm_strUpdateExt;

                                            CopyProfileFolder(strRemoteSharedProfileFolderPath, strTempLocalSharedProfileFolderPath, strRemoteProfileFolderName);

                                            // The local entry takes the remote timestamp rather
                                            // than the copy time, so both sides then hold equal
                                            // times for this folder.
                                            oLocalSharedFolders.SetDateTime(strLocalSharedProfileFolderPath, dtRemoteSyncTime);
                                            SerializeSharedProfileXML((m_strSharedProfileXML + cm_strUpdateExt), oLocalSharedFolders);

                                            // Same staged swap as in SaveProfilesAsShared, done
                                            // per folder with the uploaded copy as the new
                                            // content.
                                            RenameProfileFolder(strLocalSharedProfileFolderPath, strLocalSharedProfileFolderPath + cm_strSaveExt);
                                            RenameProfileFolder(strTempLocalSharedProfileFolderPath, strLocalSharedProfileFolderPath);

                                            oKfxRobustFilesystem.RemoveDirectory(strLocalSharedProfileFolderPath + cm_strSaveExt, true);
                                            oKfxRobustFilesystem.MoveFile(m_strSharedProfileXML, m_strSharedProfileXML + cm_strSaveExt);
                                            oKfxRobustFilesystem.MoveFile(m_strSharedProfileXML + cm_strUpdateExt, m_strSharedProfileXML);
                                            oKfxRobustFilesystem.DeleteFile(m_strSharedProfileXML + cm_strSaveExt, true);

                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                LogMessage(e.Message, 0, 0);
                throw;
            }
            return bSuccessful;
        }

        /// <summary>
        /// Checks only the .ini of the current profile; an empty ProfileName gives an empty path,
        /// for which File.Exists returns false.
        /// </summary>
        public bool ValidProfileFileExists()
        {
            bool bExists = false;
            string strPath = ScanProfilePath;
            if (File.Exists(strPath))
            {
                bExists = true;
            }
            return bExists;
        }

        /// <summary>
        /// Works from a given name rather than the current source: that source counts as modified
        /// when its local folder holds "&lt;name&gt;.local". A null or empty name gives false.
        /// </summary>
        public bool SpecifiedSourceIsModified(string strSourceName)
        {
            bool bModified = false;
            if (!string.IsNullOrEmpty(strSourceName))
            {
                string strFSSourceName = strSourceName.ValidName();
                string strLocalProfilePath = Path.Combine(m_strLocalProfileParentFolder, strFSSourceName);
                string strModFilePath = Path.Combine(strLocalProfilePath, strFSSourceName + cm_strLocalExt);


                IKfxRobustFilesystem oKfxRobustFilesystem = new KfxRobustFilesystemClass();
                using (ComDisposer oKfxRobustFilesystemDisposer = new ComDisposer(oKfxRobustFilesystem))
                {
                    if (oKfxRobustFilesystem.FileExists(strModFilePath, false))
                    {
                        bModified = true;
                    }
                }
            }
            return bModified;
        }

        public bool SharedProfilesExist()
        {
            return m_bSharedProfilesExist;
        }

        public bool VRSProfileNeedsToBeLoaded()
        {
            // The active VRS profile is found in one of three ways, in order: a full path from
            // VRSInfoClass when fully compatible, folder and default name from VRSInfoClass when
            // partially compatible, else registry values.
            bool bVRSProfileNeedsToBeLoaded = true;
            VRSInfoClass oVrsInfo = null;
            string strCurrVRSProfileFolder = null;
            string strCurrVRSProfileName = null;
            string strCurrVRSProfilePath = null;
            try
            {
                try
                {
                    // A failed construction is ignored; oVrsInfo stays null and the registry
                    // branch below is used.
                    oVrsInfo = new VRSInfoClass();
                }
                catch
                {
                    //VRS isn't installed, or is a really old version
                }

                if (null != oVrsInfo && true == m_bVRSFullyCompatible)
                {
                    oVrsInfo.GetFullProfilePath(ref strCurrVRSProfilePath);
                }

                // A fully compatible VRSInfoClass that returns an empty path falls through to the
                // partial branch.
                if (false == string.IsNullOrEmpty(strCurrVRSProfilePath))
                {
                    strCurrVRSProfileFolder = Path.GetDirectoryName(strCurrVRSProfilePath);
                    strCurrVRSProfileName = Path.GetFileNameWithoutExtension(strCurrVRSProfilePath);
                }
                else if (null != oVrsInfo && true == m_bVRSPartiallyCompatible)
                {
                    oVrsInfo.GetProfileFolder(ref strCurrVRSProfileFolder);
                    oVrsInfo.GetDefaultProfile(ref strCurrVRSProfileName);
                }
                else
                {
                    // Registry fallback: the active name comes from the current-user Settings key,
                    // the folder from the Path value of the machine key.
                    using (RegistryKey oCondorSettingsKey = Registry.CurrentUser.OpenSubKey(@"Software\Galtarix\Condor\1.0\Settings"))
                    {
                        strCurrVRSProfileName = (string)oCondorSettingsKey.GetValue("Active profile name", "");
                    }

                    using (RegistryKey oLocalProfilesKey = Registry.LocalMachine.OpenSubKey(@"Software\Galtarix\Condor"))
                    {
                        strCurrVRSProfileFolder = (string)oLocalProfilesKey.GetValue("Path", "");
                    }
                }

                string strCurrVRSProfileBasePath = Path.Combine(strCurrVRSProfileFolder, strCurrVRSProfileName + cm_strVRSProfileExt);
                string strNewVRSProfileBasePath = Path.Combine(m_strLocalProfilePath, ProfileName + cm_strVRSProfileExt);

                // Both paths are normalized with GetFullPath so that relative segments or
                // separator differences do not hide a match in the comparison below.
                strCurrVRSProfileBasePath = Path.GetFullPath(strCurrVRSProfileBasePath);
                strNewVRSProfileBasePath = Path.GetFullPath(strNewVRSProfileBasePath);

                // No load is needed when an active name is known and either it resolves to the
                // same .cps path as the current ProfileName, compared case-insensitively, or the
                // current profile has no .cps file; in every other case, including no active name,
                // the result is true.
                if (false == string.IsNullOrEmpty(strCurrVRSProfileName))
                {
                    if (string.Compare(strCurrVRSProfileBasePath, strNewVRSProfileBasePath, StringComparison.OrdinalIgnoreCase) == 0 ||
                        false == File.Exists(strNewVRSProfileBasePath))
                    {
                        bVRSProfileNeedsToBeLoaded = false;
                    }
                }
            }
            finally
            {
                // Released in finally so the COM reference is dropped even when a registry or path
                // call throws.
                if (null != oVrsInfo)
                {
                    Marshal.ReleaseComObject(oVrsInfo);
                    oVrsInfo = null;
                }
            }

            return bVRSProfileNeedsToBeLoaded;
        }

        /// <summary>
        /// Hands the current profile to VRS in the richest way available: the local folder joined
        /// with ProfileName, without extension, when fully compatible; the bare name when partially
        /// compatible; else the name written to the current-user Settings registry value. Always
        /// returns true; failures arrive as exceptions.
        /// </summary>
        public bool SetVRSProfile()
        {
            VRSInfoClass oVrsInfo = null;
            try
            {
                try
                {
                    oVrsInfo = new VRSInfoClass();
                }
                catch
                {
                    //VRS isn't installed, or is a really old version
                }

                bool bVrsProfileSet = false;
                if (null != oVrsInfo)
                {
                    if (true == m_bVRSFullyCompatible)
                    {
                        string strProfileParentFolder = Path.GetDirectoryName(VRSProfilePath);
                        strProfileParentFolder = Path.Combine(strProfileParentFolder, ProfileName);
                        oVrsInfo.SetFullProfilePath(strProfileParentFolder);
                        bVrsProfileSet = true;
                    }

                    if (false == bVrsProfileSet && true == m_bVRSPartiallyCompatible)
                    {
                        oVrsInfo.SetDefaultProfile(ProfileName);
                        bVrsProfileSet = true;
                    }
                }

                if (false == bVrsProfileSet)
                {
                    using (RegistryKey oCondorSettingsKey = Registry.CurrentUser.OpenSubKey(@"Software\Galtarix\Condor\1.0\Settings", true))
                    {
                        oCondorSettingsKey.SetValue("Active profile name", ProfileName);
                    }
                }
            }
            finally
            {
                if (null != oVrsInfo)
                {
                    Marshal.ReleaseComObject(oVrsInfo);
                    oVrsInfo = null;
                }
            }
            return true;
        }

        /// <summary>
        /// Returns the current ProfileName; when that is empty, the first line of state.txt, the
        /// last profile chosen for this source, or an empty string when the file is missing or
        /// blank.
        /// </summary>
        public string GetDefaultProfile()
        {
            if (string.IsNullOrEmpty(ProfileName))
            {
                string strState = null;
                string strStatePath = Path.Combine(m_strLocalProfilePath, cm_strStateFile);
                if (File.Exists(strStatePath))
                {
                    lock (m_oLockObject)
                    {
                        using (StreamReader oStateFile = File.OpenText(strStatePath))
                        {
                            strState = oStateFile.ReadLine();
                        }
                    }
                }
                if (string.IsNullOrEmpty(strState))
                {
                    return "";
                }
                else
                {
                    return strState;
                }
            }
            else
            {
                return ProfileName;
            }
        }

        /// <summary>
        /// True only when SetVRSLocation found a fully compatible version and ScannerConfigUI.dll
        /// loads from that folder; any load failure counts as unavailable.
        /// </summary>
        public bool AddScannerDialogAvailable()
        {
            bool bAvailable = false;
            if (true == m_bVRSFullyCompatible)
            {
                try
                {
                    Assembly oConfigureScannerAssembly = GetConfigureScannerAssembly();
                    if (null != oConfigureScannerAssembly)
                    {
                        bAvailable = true;
                    }
                }
                catch
                {
                    //ScannerConfigUI.dll doesn't exist, or can't be loaded.
                }
            }
            return bAvailable;
        }

        /// <summary>
        /// Sets the compatibility flags from the product version of VRSInfo.dll in the given
        /// folder: 5 and up, 4.21 and up, or 4.20 with build 10 or more are fully compatible; 4.20
        /// below build 10, 4.11 to 4.19, or 4.10 with build 39 or more are partially compatible;
        /// any other version, or a missing folder or DLL, leaves both false.
        /// </summary>
        public void SetVRSLocation(string strVRSLocation)
        {
            m_bVRSFullyCompatible = false;
            m_bVRSPartiallyCompatible = false;

            IKfxRobustFilesystem oKfxRobustFilesystem = new KfxRobustFilesystemClass();
            using (ComDisposer oKfxRobustFilesystemDisposer = new ComDisposer(oKfxRobustFilesystem))
            {
                if (false == string.IsNullOrEmpty(strVRSLocation) && true == oKfxRobustFilesystem.DirectoryExists(strVRSLocation, false))
                {
                    m_strVRSBinaryPath = strVRSLocation;

                    FileVersionInfo oVrsInfoFileInfo = null;
                    try
                    {
                        oVrsInfoFileInfo = FileVersionInfo.GetVersionInfo(Path.Combine(m_strVRSBinaryPath, "VRSInfo.dll"));
                    }
                    catch (FileNotFoundException)
                    {
                        // Clearing the path also disables the add-scanner dialog, since
                        // GetConfigureScannerAssembly needs it.
                        m_strVRSBinaryPath = null;
                    }
                    if (null != oVrsInfoFileInfo)
                    {
                        if (oVrsInfoFileInfo.ProductMajorPart >= 5)
                        {
                            m_bVRSFullyCompatible = true;
                            m_bVRSPartiallyCompatible = true;
                        }
                        else if (oVrsInfoFileInfo.ProductMajorPart == 4 && oVrsInfoFileInfo.ProductMinorPart >= 20)
                        {
                            if (oVrsInfoFileInfo.ProductMinorPart > 20 ||
                                oVrsInfoFileInfo.ProductBuildPart >= 10)
                            {
                                m_bVRSFullyCompatible = true;
                                m_bVRSPartiallyCompatible = true;
                            }
                            else
                            {
                                m_bVRSPartiallyCompatible = true;
                            }
                        }
                        else if (oVrsInfoFileInfo.ProductMajorPart == 4 && oVrsInfoFileInfo.ProductMinorPart >= 10)
                        {
                            if (oVrsInfoFileInfo.ProductMinorPart > 10 ||
                                oVrsInfoFileInfo.ProductBuildPart >= 39)
                            {
                                m_bVRSPartiallyCompatible = true;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Returns the cached XML text, rereading SharedProfileMod.xml under the semaphore only
        /// when the cache reports a change for the current DisableSharingProfiles value; after a
        /// failure, or when the semaphore is not seized, the previous cached text is returned.
        /// </summary>
        public string GetSharedProfileXMLString()
        {
            try
            {
                int nDisableSharingProfiles = GetDisableSharingProfilesFromACConfig();
                if (sm_oCachedProfileXml.IsChanged(nDisableSharingProfiles))
                {
                    using (KdoFileSemaphore oFileSem = new KdoFileSemaphore(m_strSharedProfileParentFolder))
                    {
                        if (oFileSem.Seize())
                        {
                            sm_oCachedProfileXml.Read(nDisableSharingProfiles);
                        }
                    }
                }
            }
            catch (Exception e)
            {
                LogMessage(e.Message, 0, 0);
            }
            return sm_oCachedProfileXml.CachedContents;
        }

        /// <summary>
        /// Both strings go through DateTime.Parse, which throws FormatException on text it cannot
        /// read; the result is 0 for times at most one second apart, otherwise the sign of the
        /// plain comparison.
        /// </summary>
        public int CompareProfileFolderDateTime(string strDateTime1, string strDateTime2)
        {
            DateTime dtDateTime1 = DateTime.Parse(strDateTime1);
            DateTime dtDateTime2 = DateTime.Parse(strDateTime2);
            return DateTimeCompareWithBuffer(dtDateTime1, dtDateTime2);
        }

        /// <summary>
        /// Copies this source's shared folder, minus marker files, to a new GUID-named folder
        /// inside the shared parent and returns that path; only the last segment of the argument is
        /// used. Returns null when the semaphore is not seized, the folder is missing, or the copy
        /// fails, which is logged.
        /// </summary>
        public string CopySourceProfilesForTransfer(string strScanSourceFolderName)
        {
            string strProfileFolder = null;
            using (KdoFileSemaphore oFileSem = new KdoFileSemaphore(m_strSharedProfileParentFolder))
            {
                if (oFileSem.Seize())
                {
                    try
                    {
                        string strScanSourceFolder = Path.GetFileName(strScanSourceFolderName);
                        string strSourceProfilePath = Path.Combine(m_strSharedProfileParentFolder, strScanSourceFolder);

                        IKfxRobustFilesystem oKfxRobustFilesystem = new KfxRobustFilesystemClass();
                        using (ComDisposer oKfxRobustFilesystemDisposer = new ComDisposer(oKfxRobustFilesystem))
                        {
                            if (oKfxRobustFilesystem.DirectoryExists(strSourceProfilePath, false))
                            {
                                string strTargetProfilePath = Path.Combine(m_strSharedProfileParentFolder, System.Guid.NewGuid().ToString());
                                CopyProfileFolder(strSourceProfilePath, strTargetProfilePath, strScanSourceFolder);
                                strProfileFolder = strTargetProfilePath;
                            }
                        }
                    }
                    catch (Exception e)
                    {
                        LogMessage(e.Message, 0, 0);
                    }
                }
            }
            return strProfileFolder;
        }

        public string GetProfileFolderModifiedDateTime(string strFolder)
        {
            string strProfileFolderModifiedDateTime = "";
            using (KdoFileSemaphore oFileSem = new KdoFileSemaphore(m_strSharedProfileParentFolder))
            {
                if (oFileSem.Seize())
                {
                    string strProfileFolder = Path.GetFileName(strFolder);
                    string strProfilePath = Path.Combine(m_strSharedProfileParentFolder, strProfileFolder);
                    SharedProfileFolders oSharedFolders = null;
                    DeserializeSharedProfileXML(m_strSharedProfileXML, ref oSharedFolders);
                    DateTime dtSyncTime = oSharedFolders.GetDateTime(strProfilePath);
                    // Converted to UTC first because the "u" format adds the Z suffix without
                    // converting the time.
                    strProfileFolderModifiedDateTime = dtSyncTime.ToUniversalTime().ToString("u");
                }
            }
            return strProfileFolderModifiedDateTime;
        }

        public bool SetProfileFolderModifiedDateTime(string strFolder, string strDateTime)
        {
            bool bSuccessful = false;
            using (KdoFileSemaphore oFileSem = new KdoFileSemaphore(m_strSharedProfileParentFolder))
            {
                if (oFileSem.Seize())
                {
                    string strProfileFolder = Path.GetFileName(strFolder);
                    string strProfilePath = Path.Combine(m_strSharedProfileParentFolder, strProfileFolder);
                    SharedProfileFolders oSharedFolders = null;
                    DeserializeSharedProfileXML(m_strSharedProfileXML, ref oSharedFolders);
                    // DateTime.Parse turns a "u" string ending in Z back into local time, so a
                    // value from GetProfileFolderModifiedDateTime returns to the same instant. The
                    // XML is written in place, without the .update staging used for folder swaps.
                    DateTime dtSyncTime = System.DateTime.Parse(strDateTime);
                    oSharedFolders.SetDateTime(strProfilePath, dtSyncTime);
                    SerializeSharedProfileXML(m_strSharedProfileXML, oSharedFolders);
                    bSuccessful = true;
                }
            }
            return bSuccessful;
        }

        public string GetProfileFolderTransferDateTime(string strFolder)
        {
            string strProfileFolderTransferDateTime = "";
            using (KdoFileSemaphore oFileSem = new KdoFileSemaphore(m_strSharedProfileParentFolder))
            {
                if (oFileSem.Seize())
                {
                    string strProfileFolder = Path.GetFileName(strFolder);
                    string strProfilePath = Path.Combine(m_strSharedProfileParentFolder, strProfileFolder);
                    SharedProfileFolders oSharedFolders = null;
                    DeserializeSharedProfileXML(m_strSharedProfileXML, ref oSharedFolders);
                    // Same lookup as the modified time, but reads the entry's separate transfer
                    // timestamp.
                    DateTime dtTransferTime = oSharedFolders.GetTransferDateTime(strProfilePath);
                    strProfileFolderTransferDateTime = dtTransferTime.ToUniversalTime().ToString("u");
                }
            }
            return strProfileFolderTransferDateTime;
        }

        public bool SetProfileFolderTransferDateTime(string strFolder, string strDateTime)
        {
            bool bSuccessful = false;
            using (KdoFileSemaphore oFileSem = new KdoFileSemaphore(m_strSharedProfileParentFolder))
            {
                if (oFileSem.Seize())
                {
                    string strProfileFolder = Path.GetFileName(strFolder);
                    string strProfilePath = Path.Combine(m_strSharedProfileParentFolder, strProfileFolder);
                    SharedProfileFolders oSharedFolders = null;
                    DeserializeSharedProfileXML(m_strSharedProfileXML, ref oSharedFolders);
                    DateTime dtTransferTime = System.DateTime.Parse(strDateTime);
                    oSharedFolders.SetTransferDateTime(strProfilePath, dtTransferTime);
                    SerializeSharedProfileXML(m_strSharedProfileXML, oSharedFolders);
                    bSuccessful = true;
                }
            }
            return bSuccessful;
        }

        /// <summary>
        /// Exports every shared folder listed in the XML that still exists on disk into
        /// strTargetFolder, each under its last path segment, then writes a copy of the whole XML
        /// there. The XML is written, and true returned, only when at least one folder was copied;
        /// exceptions are logged and rethrown.
        /// </summary>
        public bool CopySharedProfileFolders(string strTargetFolder)
        {
            bool bSuccessful = false;
            using (KdoFileSemaphore oFileSem = new KdoFileSemaphore(m_strSharedProfileParentFolder))
            {
                if (oFileSem.Seize())
                {
                    try
                    {
                        IKfxRobustFilesystem oKfxRobustFilesystem = new KfxRobustFilesystemClass();
                        using (ComDisposer oKfxRobustFilesystemDisposer = new ComDisposer(oKfxRobustFilesystem))
                        {
                            if (false == oKfxRobustFilesystem.DirectoryExists(strTargetFolder, false))
                            {
                                oKfxRobustFilesystem.CreateDirectory(strTargetFolder);
                            }
                            CheckSharedFolderIntegrity();
                            SharedProfileFolders oSharedFolders = null;
                            DeserializeSharedProfileXML(m_strSharedProfileXML, ref oSharedFolders);

                            bool bSourceFound = false;
                            foreach (SharedFolderElement oSourceFolder in oSharedFolders.FolderElements)
                            {
                                if (oKfxRobustFilesystem.DirectoryExists(oSourceFolder.Name, false))
                                {
                                    string strProfileFolder = Path.GetFileName(oSourceFolder.Name);
                                    string strTargetProfileFolder = Path.Combine(strTargetFolder, strProfileFolder);
                                    CopyProfileFolder(oSourceFolder.Name, strTargetProfileFolder, strProfileFolder);
                                    bSourceFound = true;
                                }
                            }

                            if (true == bSourceFound)
                            {
                                SerializeSharedProfileXML(Path.Combine(strTargetFolder, cm_strSharedXMLFileName), oSharedFolders);
                                bSuccessful = true;
                            }
                        }
                    }
                    catch (Exception e)
                    {
                        LogMessage(e.Message, 0, 0);
                        throw;
                    }
                }
            }
            return bSuccessful;
        }

        /// <summary>
        /// Exports one named shared folder and, if asked, the XML. Returns true whenever the
        /// semaphore was seized and nothing threw, even when strProfileFolder was empty or its
        /// folder was missing.
        /// </summary>
        public bool CopySharedProfileFolder(string strProfileFolder, string strTargetFolder, bool bIncludeXML)
        {
            bool bSuccessful = false;
            using (KdoFileSemaphore oFileSem = new KdoFileSemaphore(m_strSharedProfileParentFolder))
            {
                if (oFileSem.Seize())
                {
                    try
                    {
                        IKfxRobustFilesystem oKfxRobustFilesystem = new KfxRobustFilesystemClass();
                        using (ComDisposer oKfxRobustFilesystemDisposer = new ComDisposer(oKfxRobustFilesystem))
                        {
                            if (false == oKfxRobustFilesystem.DirectoryExists(strTargetFolder, false))
                            {
                                oKfxRobustFilesystem.CreateDirectory(strTargetFolder);
                            }
                            CheckSharedFolderIntegrity();

                            if (false == string.IsNullOrEmpty(strProfileFolder))
                            {
                                string strProfileFolderName = Path.GetFileName(strProfileFolder);
                                string strFolderSource = Path.Combine(m_strSharedProfileParentFolder, strProfileFolderName);
                                string strFolderTarget = Path.Combine(strTargetFolder, strProfileFolderName);

                                if (oKfxRobustFilesystem.DirectoryExists(strFolderSource, false))
                                {
                                    CopyProfileFolder(strFolderSource, strFolderTarget, strProfileFolderName);
                                }
                            }

                            if (true == bIncludeXML)
                            {
                                SharedProfileFolders oSharedFolders = null;
                                DeserializeSharedProfileXML(m_strSharedProfileXML, ref oSharedFolders);
                                SerializeSharedProfileXML(Path.Combine(strTargetFolder, cm_strSharedXMLFileName), oSharedFolders);
                            }
                            bSuccessful = true;
                        }
                    }
                    catch (Exception e)
                    {
                        LogMessage(e.Message, 0, 0);
                        throw;
                    }
                }
            }
            return bSuccessful;
        }

        /// <summary>
        /// Writes caller-supplied XML text as SharedProfileMod.xml in strTargetFolder, creating the
        /// folder if needed; no semaphore is taken and the text is not parsed. Empty input or any
        /// failure returns false, failures being logged.
        /// </summary>
        public bool SaveSharedProfileXMLFromString(string strXML, string strTargetFolder)
        {
            bool bSuccessful = false;
            try
            {
                if (false == string.IsNullOrEmpty(strXML))
                {
                    IKfxRobustFilesystem oKfxRobustFilesystem = new KfxRobustFilesystemClass();
                    using (ComDisposer oKfxRobustFilesystemDisposer = new ComDisposer(oKfxRobustFilesystem))
                    {
                        if (false == oKfxRobustFilesystem.DirectoryExists(strTargetFolder, false))
                        {
                            oKfxRobustFilesystem.CreateDirectory(strTargetFolder);
                        }
                        string strXMLFile = Path.Combine(strTargetFolder, cm_strSharedXMLFileName);
                        oKfxRobustFilesystem.WriteFile(strXMLFile, strXML);
                        bSuccessful = true;
                    }
                }
            }
            catch (Exception e)
            {
                LogMessage(e.Message, 0, 0);
            }
            return bSuccessful;
        }

        /// <summary>
        /// Lists the profile names of the current source: every .ini in the local folder except
        /// __ImageAddress__.ini, compared case-insensitively. Example: Batch.ini becomes Batch and
        /// then goes through OriginalName. A missing folder gives an empty array.
        /// </summary>
        public string[] GetAvailableProfiles()
        {
            ArrayList oProfileList = new ArrayList();
            if (Directory.Exists(m_strLocalProfilePath))
            {
                string[] strFiles = Directory.GetFiles(m_strLocalProfilePath, cm_strProfileFileSearchPattern);
                foreach (string strFile in strFiles)
                {
                    string strFileName = new FileInfo(strFile).Name;
                    if (0 != string.Compare("__ImageAddress__.ini", strFileName, true))
                    {
                        // chop off the ".ini" from the end of the file name
                        strFileName = strFileName.Substring(0, strFileName.Length - 4);
                        strFileName = strFileName.OriginalName();
                        oProfileList.Add(strFileName);
                    }
                }
            }
            return (string[])oProfileList.ToArray(typeof(string));
        }

        #endregion //Implementation

        #region Private Functions
        /// <summary>
        /// Asks VRSInfoClass to save the active VRS profile to &lt;local short
        /// path&gt;\&lt;ProfileName&gt;, a path with no extension. Only tried when fully
        /// compatible; a failed save is logged and gives false, but a failure to create
        /// VRSInfoClass propagates.
        /// </summary>
        private bool SaveVRSProfile()
        {
            bool bVRSProfileSaved = false;
            if (true == m_bVRSFullyCompatible)
            {
                VRSInfoClass oVrsInfo = new VRSInfoClass();
                using (ComDisposer oVrsInfoDisposer = new ComDisposer(oVrsInfo))
                {
                    try
                    {
                        string strProfileParentFolder = Path.GetDirectoryName(VRSProfilePath);
                        strProfileParentFolder = Path.Combine(strProfileParentFolder, ProfileName);
                        oVrsInfo.SaveVRSProfile(strProfileParentFolder);
                        bVRSProfileSaved = true;
                    }
                    catch (Exception e)
                    {
                        LogMessage(e.Message, 0, 0);
                    }
                }
            }
            return bVRSProfileSaved;
        }

        /// <summary>
        /// Any change reported for the VRS profile marks the source as locally modified, stamped
        /// with the current time; the argument is not read.
        /// </summary>
        private void OnVRSProfileModified(ref sbyte svProfilePath)
        {
            SetUsingLocalProfiles(true, DateTime.Now);
        }

        /// <summary>
        /// Order matters: the local folder must exist before markers are read, shared existence
        /// must be known before UpdateSourceProfileStatus picks a state, and only a source found to
        /// follow the shared copy is refreshed from it. ProfileName is cleared last; being empty,
        /// that leaves state.txt alone, so GetDefaultProfile can still offer the last profile.
        /// </summary>
        private void SourceChanged()
        {
            m_strFSSourceName = m_strSourceName.ValidName();
            m_strLocalProfilePath = Path.Combine(m_strLocalProfileParentFolder, m_strFSSourceName);
            m_strSharedProfilePath = Path.Combine(m_strSharedProfileParentFolder, m_strFSSourceName);

            InitializeLocalFolder();

            // Converts a long path to a short path.
            StringBuilder sb = new StringBuilder(m_strLocalProfilePath.Length + 1);
            ScanSource.GetShortPathName(m_strLocalProfilePath, sb, sb.Capacity);
            m_strLocalProfilePathShort = sb.ToString();

            UpdateSharedProfilesExist();
            UpdateSourceProfileStatus();
            if (true == SourceProfilesAreShared)
            {
                UpdateLocalFromShared(false);
            }

            ProfileName = "";
        }

        /// <summary>
        /// Replaces state.txt with a non-empty profile name, but only when a source is set and its
        /// local folder exists; I/O errors are logged, other exceptions propagate.
        /// </summary>
        private void ProfileChanged()
        {
            try
            {
                if (false == string.IsNullOrEmpty(ProfileName) && false == string.IsNullOrEmpty(m_strFSSourceName))
                {
                    IKfxRobustFilesystem oKfxRobustFilesystem = new KfxRobustFilesystemClass();
                    using (ComDisposer oKfxRobustFilesystemDisposer = new ComDisposer(oKfxRobustFilesystem))
                    {
                        if (oKfxRobustFilesystem.DirectoryExists(m_strLocalProfilePath, false))
                        {
                            string strStatePath = Path.Combine(m_strLocalProfilePath, cm_strStateFile);
                            lock (m_oLockObject)
                            {
                                using (StreamWriter oStateFile = File.CreateText(strStatePath))
                                {
                                    oStateFile.WriteLine(ProfileName);
                                }
                            }
                        }
                    }
                }
            }
            catch (IOException e)
            {
                this.LogMessage(e.Message, 0, 0);
            }
        }

        /// <summary>
        /// Creates the local source folder when it is missing; failures are logged and rethrown, so
        /// setting SourceName fails when the folder cannot be made.
        /// </summary>
        private void InitializeLocalFolder()
        {
            try
            {
                IKfxRobustFilesystem oKfxRobustFilesystem = new KfxRobustFilesystemClass();
                using (ComDisposer oKfxRobustFilesystemDisposer = new ComDisposer(oKfxRobustFilesystem))
                {
                    if (!oKfxRobustFilesystem.DirectoryExists(m_strLocalProfilePath, false))
                    {
                        oKfxRobustFilesystem.CreateDirectory(m_strLocalProfilePath);
                    }
                }
            }
            catch (Exception e)
            {
                LogMessage(e.Message, 0, 0);
                throw;
            }
        }

        /// <summary>
        /// Replaces the local source folder with a copy of the shared one when the .sync marker is
        /// more than one second older than the XML timestamp, or when forced. The copy is built as
        /// &lt;local&gt;.update, the old folder deleted, the copy renamed into place, and a .sync
        /// marker written with the shared timestamp.
        /// </summary>
        private void UpdateLocalFromShared(bool bForceUpdate)
        {
            try
            {
                IKfxRobustFilesystem oKfxRobustFilesystem = new KfxRobustFilesystemClass();
                using (ComDisposer oKfxRobustFilesystemDisposer = new ComDisposer(oKfxRobustFilesystem))
                {
                    using (KdoFileSemaphore oFileSem = new KdoFileSemaphore(m_strSharedProfileParentFolder))
                    {
                        if (oFileSem.Seize())
                        {
                            if (oKfxRobustFilesystem.DirectoryExists(m_strSharedProfilePath, false))
                            {
                                DateTime dtSync = new DateTime();
                                // dtSync receives the XML timestamp, which becomes the new .sync
                                // write time so that the next comparison finds the two equal.
                                bool bSyncLocalToShared = LocalProfilesNeedUpdating(ref dtSync);
                                if (true == bSyncLocalToShared || true == bForceUpdate)
                                {
                                    string strUpdateFolderName = m_strLocalProfilePath + cm_strUpdateExt;
                                    CopyProfileFolder(m_strSharedProfilePath, strUpdateFolderName, m_strFSSourceName);
                                    oKfxRobustFilesystem.RemoveDirectory(m_strLocalProfilePath, true);
                                    RenameProfileFolder(strUpdateFolderName, m_strLocalProfilePath);
                                    SetUsingLocalProfiles(false, dtSync);
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                LogMessage(e.Message, 0, 0);
                throw;
            }
        }

        /// <summary>
        /// Runs under the semaphore before each shared-area change: a missing parent folder is just
        /// created; otherwise an interrupted change is first rolled forward, and only if that is
        /// not possible are its leftovers rolled back.
        /// </summary>
        private void CheckSharedFolderIntegrity()
        {
            IKfxRobustFilesystem oKfxRobustFilesystem = new KfxRobustFilesystemClass();
            using (ComDisposer oKfxRobustFilesystemDisposer = new ComDisposer(oKfxRobustFilesystem))
            {
                if (false == oKfxRobustFilesystem.DirectoryExists(m_strSharedProfileParentFolder, false))
                {
                    oKfxRobustFilesystem.CreateDirectory(m_strSharedProfileParentFolder);
                }
                else
                {
                    if (false == CrashRecovery())
                    {
                        CrashCleanup();
                    }
                }
            }
        }

        /// <summary>
        /// Rolls an interrupted swap of this source's shared folder forward. It acts only when both
        /// SharedProfileMod.xml.update and the source's .update folder exist, meaning the new
        /// content and its XML were complete, and then does the remaining renames and deletions,
        /// skipping any already done. Returns false when there is nothing to finish, no source is
        /// set, or a step fails, which is logged.
        /// </summary>
        private bool CrashRecovery()
        {
            bool bSuccessful = false;
            if (string.IsNullOrEmpty(m_strFSSourceName))
            {
                return false;
            }
            IKfxRobustFilesystem oKfxRobustFilesystem = new KfxRobustFilesystemClass();
            using (ComDisposer oKfxRobustFilesystemDisposer = new ComDisposer(oKfxRobustFilesystem))
            {
                string strUpdatedSharedFolder = m_strSharedProfilePath + cm_strUpdateExt;
                string strUpdatedSharedFile = m_strSharedProfileXML + cm_strUpdateExt;
                if (true == oKfxRobustFilesystem.FileExists(strUpdatedSharedFile, false) &&
                    true == oKfxRobustFilesystem.DirectoryExists(strUpdatedSharedFolder, false))
                {
                    try
                    {
                        string strOldSharedFolder = m_strSharedProfilePath + cm_strSaveExt;
                        string strOldSharedFile = m_strSharedProfileXML + cm_strSaveExt;

                        if (oKfxRobustFilesystem.DirectoryExists(m_strSharedProfilePath, false))
                        {
                            RenameProfileFolder(m_strSharedProfilePath, strOldSharedFolder);
                        }
                        RenameProfileFolder(strUpdatedSharedFolder, m_strSharedProfilePath);

                        if (oKfxRobustFilesystem.DirectoryExists(strOldSharedFolder, false))
                        {
                            oKfxRobustFilesystem.RemoveDirectory(strOldSharedFolder, true);
                        }

                        if (oKfxRobustFilesystem.FileExists(m_strSharedProfileXML, false))
                        {
                            oKfxRobustFilesystem.MoveFile(m_strSharedProfileXML, strOldSharedFile);
                        }

                        oKfxRobustFilesystem.MoveFile(strUpdatedSharedFile, m_strSharedProfileXML);

                        if (oKfxRobustFilesystem.FileExists(strOldSharedFile, false))
                        {
                            oKfxRobustFilesystem.DeleteFile(strOldSharedFile, true);
                        }

                        bSuccessful = true;
                    }
                    catch (Exception e)
                    {
                        LogMessage(e.Message, 0, 0);
                    }
                }
            }
            return bSuccessful;
        }

        /// <summary>
        /// Rolls back what a swap left behind for the current source: a missing XML or source
        /// folder is restored from its .save copy, then remaining .update and .save copies are
        /// deleted. If the source folder is gone with no .save copy, its entry is removed from the
        /// XML so that no missing folder stays listed.
        /// </summary>
        private void CrashCleanup()
        {
            bool bSharedXMLNeedsUpdating = false;

            IKfxRobustFilesystem oKfxRobustFilesystem = new KfxRobustFilesystemClass();
            using (ComDisposer oKfxRobustFilesystemDisposer = new ComDisposer(oKfxRobustFilesystem))
            {
                if (false == oKfxRobustFilesystem.FileExists(m_strSharedProfileXML, false) &&
                     oKfxRobustFilesystem.FileExists(m_strSharedProfileXML + cm_strSaveExt, false))
                {
                    oKfxRobustFilesystem.MoveFile(m_strSharedProfileXML + cm_strSaveExt, m_strSharedProfileXML);
                }

                if (false == string.IsNullOrEmpty(m_strSharedProfilePath) && false == oKfxRobustFilesystem.DirectoryExists(m_strSharedProfilePath, false))
                {
                    if (oKfxRobustFilesystem.DirectoryExists(m_strSharedProfilePath + cm_strSaveExt, false))
                    {
                        RenameProfileFolder(m_strSharedProfilePath + cm_strSaveExt, m_strSharedProfilePath);
                    }
                    else
                    {
                        bSharedXMLNeedsUpdating = true;
                    }
                }


                if (true == oKfxRobustFilesystem.FileExists(m_strSharedProfileXML + cm_strUpdateExt, false))
                {
                    oKfxRobustFilesystem.DeleteFile(m_strSharedProfileXML + cm_strUpdateExt, true);
                }

                if (true == oKfxRobustFilesystem.FileExists(m_strSharedProfileXML + cm_strSaveExt, false))
                {
                    oKfxRobustFilesystem.DeleteFile(m_strSharedProfileXML + cm_strSaveExt, true);
                }

                if (false == string.IsNullOrEmpty(m_strSharedProfilePath))
                {
                    if (true == oKfxRobustFilesystem.DirectoryExists(m_strSharedProfilePath + cm_strUpdateExt, false))
                    {
                        oKfxRobustFilesystem.RemoveDirectory(m_strSharedProfilePath + cm_strUpdateExt, true);
                    }

                    if (true == oKfxRobustFilesystem.DirectoryExists(m_strSharedProfilePath + cm_strSaveExt, false))
                    {
                        oKfxRobustFilesystem.RemoveDirectory(m_strSharedProfilePath + cm_strSaveExt, true);
                    }
                }
            }

            // Read only after the renames above, so it reflects the restored file; the read also
            // recreates the file from the folder list if it is still missing.
            SharedProfileFolders oSharedFolders = null;
            DeserializeSharedProfileXML(m_strSharedProfileXML, ref oSharedFolders);
            if (true == bSharedXMLNeedsUpdating && true == oSharedFolders.Exists(m_strSharedProfilePath))
            {
                oSharedFolders.Remove(m_strSharedProfilePath, false);
                SerializeSharedProfileXML(m_strSharedProfileXML, oSharedFolders);
            }
        }
        
        /// <summary>
        /// Switches the current source's markers: bLocal deletes .sync and creates an empty .local
        /// stamped with dtModified as local time; otherwise it deletes .local and creates .sync
        /// stamped with dtModified in UTC. Both flags follow. While no shared profiles exist,
        /// nothing is done, not even the flags. Errors are logged and rethrown.
        /// </summary>
        private void SetUsingLocalProfiles(bool bLocal, DateTime dtModified)
        {
            if (false == m_bSharedProfilesExist)
            {
                return;
            }
            string strSourceFilePath = Path.Combine(m_strLocalProfilePath, m_strFSSourceName + cm_strLocalExt);
            string strSyncFilePath = Path.Combine(m_strLocalProfilePath, m_strFSSourceName + cm_strSyncExt);
            try
            {
                lock (m_oLockObject)
                {
                    if (true == bLocal)
                    {
                        if (File.Exists(strSyncFilePath))
                        {
                            File.Delete(strSyncFilePath);
                        }
                        using (StreamWriter oSourceFile = File.CreateText(strSourceFilePath))
                        {
                            oSourceFile.Close();
                        }
                        File.SetLastWriteTime(strSourceFilePath, dtModified);
                        m_bSourceProfilesAreShared = false;
                        m_bSourceIsModified = true;
                    }
                    else
                    {
                        if (File.Exists(strSourceFilePath))
                        {
                            File.Delete(strSourceFilePath);
                        }
                        using (StreamWriter oSyncFile = File.CreateText(strSyncFilePath))
                        {
                            oSyncFile.Close();
                        }
                        // LocalProfilesNeedUpdating later compares this write time with the XML
                        // entry, so it has to carry the shared timestamp passed in rather than the
                        // time of writing.
                        File.SetLastWriteTimeUtc(strSyncFilePath, dtModified.ToUniversalTime());
                        m_bSourceProfilesAreShared = true;
                        m_bSourceIsModified = false;
                    }
                }
            }
            catch (Exception e)
            {
                LogMessage(e.Message, 0, 0);
                throw;
            }
        }

        /// <summary>
        /// Deletes &lt;name&gt;.ini and &lt;name&gt;.cps from the local folder; true when at least
        /// one existed. Missing files are not an error; failures while deleting are logged and
        /// rethrown.
        /// </summary>
        private bool DeleteSelectedProfile(string strProfileName)
        {
            bool bSuccessful = false;
            try
            {
                string strBasePath = Path.Combine(m_strLocalProfilePath, strProfileName);

                string strFilePath = strBasePath + cm_strScanProfileExt;
                if (File.Exists(strFilePath))
                {
                    File.Delete(strFilePath);
                    bSuccessful = true;
                }

                strFilePath = strBasePath + cm_strVRSProfileExt;
                if (File.Exists(strFilePath))
                {
                    File.Delete(strFilePath);
                    bSuccessful = true;
                }

            }
            catch (Exception e)
            {
                LogMessage(e.Message, 0, 0);
                throw;
            }
            return bSuccessful;
        }

        /// <summary>
        /// With no source, or no shared profiles, neither flag is set. Otherwise a .local marker
        /// means modified, a .sync marker means shared, and with no marker any .ini makes the local
        /// profiles count as modified, writing a .local marker, while a folder without one follows
        /// the shared copy.
        /// </summary>
        private void UpdateSourceProfileStatus()
        {
            if (!string.IsNullOrEmpty(m_strFSSourceName))
            {
                string strSourceFilePath = Path.Combine(m_strLocalProfilePath, m_strFSSourceName + cm_strLocalExt); 
                
                string strSyncFilePath = Path.Combine(m_strLocalProfilePath, m_strFSSourceName + cm_strSyncExt);

                if (false == m_bSharedProfilesExist)
                {
                    m_bSourceProfilesAreShared = false;
                    m_bSourceIsModified = false;
                }
                else
                {
                    IKfxRobustFilesystem oKfxRobustFilesystem = new KfxRobustFilesystemClass();
                    using (ComDisposer oKfxRobustFilesystemDisposer = new ComDisposer(oKfxRobustFilesystem))
                    {
                        // The .local marker is checked first, so it wins when both markers are
                        // present.
                        if (true == oKfxRobustFilesystem.FileExists(strSourceFilePath, false))
                        {
                            // Local is Modified
                            m_bSourceProfilesAreShared = false;
                            m_bSourceIsModified = true;
                        }
                        else if (true == oKfxRobustFilesystem.FileExists(strSyncFilePath, false))
                        {
                            // Local is Shared
                            m_bSourceProfilesAreShared = true;
                            m_bSourceIsModified = false;
                        }
                        else
                        {
                            // Check for local profiles without markers
                            string[] strProfileArray = null;
                            oKfxRobustFilesystem.GetFiles(m_strLocalProfilePath, "*" + cm_strScanProfileExt, out strProfileArray);
                            if (null != strProfileArray && strProfileArray.Length > 0)
                            {
                                m_bSourceProfilesAreShared = false;
                                SetUsingLocalProfiles(true, DateTime.Now);
                            }
                            else
                            {
                                m_bSourceProfilesAreShared = true;
                                m_bSourceIsModified = false;
                            }
                        }
                    }
                }
            }
            else
            {
                m_bSourceProfilesAreShared = false;
                m_bSourceIsModified = false;
            }
        }

        /// <summary>
        /// Logs through CaptureLog, with the module taken from the caller's stack frame; if the
        /// caller's trace text contains a tab, the text after the first tab, minus its first three
        /// characters, is used instead. A parsing error keeps the frame text. Line breaks are
        /// removed from the message.
        /// </summary>
        private void LogMessage(string strMsg, int nErr, int nScanSourceErr)
        {
            CaptureLog oLog = new CaptureLog();
            string strModule = new StackFrame(1, true).ToString();
            try
            {
                string strStackTrace = new StackTrace(1).ToString().Trim();
                string[] strStackItems = strStackTrace.Split(new char[] {'\t'});
                if (strStackItems.Length > 1)
                {
                    strModule = strStackItems[1].Trim().Substring(3);
                }
            }
            catch (Exception)
            { 
            }
            oLog.LogError(strModule, 0, 0, nErr, nScanSourceErr, 0, strMsg.Replace(Environment.NewLine, string.Empty), "", "");
        }

        /// <summary>
        /// A missing file is first created from the shared parent's subfolders. With bUseCache, the
        /// list comes from the static cache bound to m_strSharedProfileXML; every caller that uses
        /// the cache passes that same path. Failures are retried while the robust filesystem asks
        /// for it; otherwise oSharedFolders is left null and the exception is logged and rethrown.
        /// </summary>
        private void DeserializeSharedProfileXML(string strFilePath, ref SharedProfileFolders oSharedFolders, bool bUseCache = true)
        {
            IKfxRobustFilesystem oKfxRobustFilesystem = new KfxRobustFilesystemClass();
            using (ComDisposer oKfxRobustFilesystemDisposer = new ComDisposer(oKfxRobustFilesystem))
            {
                // Checked before OperationStart so that creation happens inside the retry loop and
                // is attempted again only until it has succeeded once.
                bool bWasCreated = !oKfxRobustFilesystem.FileExists(strFilePath, false);
                oKfxRobustFilesystem.OperationStart(strFilePath, "");

                bool bRetryOperation = false;
                do
                {
                    bRetryOperation = false;
                    try
                    {
                        if (bWasCreated)
                        {
                            CreateSharedProfileXML(strFilePath);
                            bWasCreated = false;
                        }
                        if (bUseCache)
                        {
                            oSharedFolders = sm_oCachedProfileXml.Read(GetDisableSharingProfilesFromACConfig());
                        }
                        else
                        {
                            XmlSerializer oXMLSerializer = new XmlSerializer(typeof(SharedProfileFolders));
                            using (StreamReader oStreamReader = new StreamReader(strFilePath, new UTF8Encoding()))
                            {
                                oSharedFolders = (SharedProfileFolders)oXMLSerializer.Deserialize(oStreamReader);
                            }
                        }
                    }
                    catch (Exception e)
                    {
                        oSharedFolders = null;
                        bRetryOperation = oKfxRobustFilesystem.OperationNeedsRetry(true);
                        if (!bRetryOperation)
                        {
                            LogMessage(e.Message, 0, 0);
                            throw;
                        }
                    }
                } while (bRetryOperation);
            }
        }

        /// <summary>
        /// Writes the list as indented UTF-8 XML, truncating any existing file, retrying like
        /// DeserializeSharedProfileXML. Each write stamps the current DisableSharingProfiles value
        /// into the list object the caller passed.
        /// </summary>
        private void SerializeSharedProfileXML(string strFilePath, SharedProfileFolders oSharedFolders)
        {
            IKfxRobustFilesystem oKfxRobustFilesystem = new KfxRobustFilesystemClass();
            using (ComDisposer oKfxRobustFilesystemDisposer = new ComDisposer(oKfxRobustFilesystem))
            {
                oKfxRobustFilesystem.OperationStart("", strFilePath);

                bool bRetryOperation = false;
                do
                {
                    bRetryOperation = false;
                    try
                    {
                        XmlSerializer oXMLSerializer = new XmlSerializer(typeof(SharedProfileFolders));
                        using (FileStream oFileStream = new FileStream(strFilePath, FileMode.Create))
                        {
                            using (XmlTextWriter oXmlTextWriter = new XmlTextWriter(oFileStream, new UTF8Encoding()))
                            {
                                oSharedFolders.DisableSharingProfiles = GetDisableSharingProfilesFromACConfig();
                                oXmlTextWriter.Formatting = Formatting.Indented;
                                oXMLSerializer.Serialize(oXmlTextWriter, oSharedFolders);
                            }
                        }
                    }
                    catch (Exception e)
                    {
                        bRetryOperation = oKfxRobustFilesystem.OperationNeedsRetry(true);
                        if (!bRetryOperation)
                        {
                            LogMessage(e.Message, 0, 0);
                            throw;
                        }
                    }
                } while (bRetryOperation);
            }
        }

        /// <summary>
        /// Builds a starting list with one entry per subfolder of the shared parent, whatever its
        /// name, each stamped with that folder's UTC write time.
        /// </summary>
        private void CreateSharedProfileXML(string strFilePath)
        {
            SharedProfileFolders oSharedFolders = new SharedProfileFolders();
            string[] strSubDirs = Directory.GetDirectories(m_strSharedProfileParentFolder);
            foreach (string strSubDir in strSubDirs)
            {
                oSharedFolders.SetDateTime(strSubDir, Directory.GetLastWriteTimeUtc(strSubDir));
            }

            SerializeSharedProfileXML(strFilePath, oSharedFolders);
        }

        /// <summary>
        /// True when the .sync marker's UTC write time is more than one second earlier than the
        /// shared folder's XML timestamp. A missing marker yields the fixed earliest file time, so
        /// the local copy then counts as outdated.
        /// </summary>
        private bool LocalProfilesNeedUpdating(ref DateTime dtShared)
        {
            bool bNeedsUpdating = false;

            string strSyncFilePath = Path.Combine(m_strLocalProfilePath, m_strFSSourceName + cm_strSyncExt);
            DateTime dtLocalSyncFileExists = File.GetLastWriteTimeUtc(strSyncFilePath);
            
            SharedProfileFolders oSharedFolders = null;
            DeserializeSharedProfileXML(m_strSharedProfileXML, ref oSharedFolders);

            dtShared = oSharedFolders.GetDateTime(m_strSharedProfilePath);
            if (DateTimeCompareWithBuffer(dtLocalSyncFileExists, dtShared) < 0)
            {
                bNeedsUpdating = true;
            }

            return bNeedsUpdating;
        }

        /// <summary>
        /// Without strSharedProfilePath this is a plain directory copy. With it, each file of
        /// strFromPath goes into a new strToPath, replaced by the same-named file from
        /// strSharedProfilePath when that one is strictly newer; files found only in
        /// strSharedProfilePath are not copied. Either way, the source's .local and .sync markers
        /// are then removed from the copy.
        /// </summary>
        private void CopyProfileFolder(string strFromPath, string strToPath, string strSourceName, string strSharedProfilePath = "")
        {
            IKfxRobustFilesystem oKfxRobustFilesystem = new KfxRobustFilesystemClass();
            using (ComDisposer oKfxRobustFilesystemDisposer = new ComDisposer(oKfxRobustFilesystem))
            {
                if (null == strSharedProfilePath || strSharedProfilePath == "")
                {
                    oKfxRobustFilesystem.CopyDirectory(strFromPath, strToPath);
                }
                else
                {
                    oKfxRobustFilesystem.CreateDirectory(strToPath);

                    string[] strLocalCopiedFileArray = null;
                    oKfxRobustFilesystem.GetFiles(strFromPath, "*.*", out strLocalCopiedFileArray);

                    if (null != strLocalCopiedFileArray)
                    {
                        for (int i = 0; i < strLocalCopiedFileArray.Length; i++)
                        {
                            String strSourcePath = strFromPath + @"\" + strLocalCopiedFileArray[i];
                            String strToPathFile = strToPath + @"\" + strLocalCopiedFileArray[i];
                            String strCheckForFile = strSharedProfilePath + @"\" + strLocalCopiedFileArray[i];

                            if (oKfxRobustFilesystem.FileExists(strCheckForFile, false))
                            {
                                DateTime dtSourceFileTime = oKfxRobustFilesystem.GetLastWriteTime(strSourcePath);
                                DateTime dtCheckFileTime = oKfxRobustFilesystem.GetLastWriteTime(strCheckForFile);

                                // Example: local file written 10:00 and shared one 10:05 give the
                                // shared version; equal times give the local version.
                                if (dtSourceFileTime >= dtCheckFileTime)
                                {
                                    oKfxRobustFilesystem.CopyFile(strSourcePath, strToPathFile);
                                }
                                else
                                {
                                    oKfxRobustFilesystem.CopyFile(strCheckForFile, strToPathFile);
                                }
                            }
                            else
                            {
                                oKfxRobustFilesystem.CopyFile(strSourcePath, strToPathFile);
                            }
                        }
                    }
                }
                if (!string.IsNullOrEmpty(strSourceName))
                {
                    string strLocalProfileFilePath = Path.Combine(strToPath, strSourceName + cm_strLocalExt);
                    if (oKfxRobustFilesystem.FileExists(strLocalProfileFilePath, false))
                    {
                        oKfxRobustFilesystem.DeleteFile(strLocalProfileFilePath, true);
                    }

                    strLocalProfileFilePath = Path.Combine(strToPath, strSourceName + cm_strSyncExt);
                    if (oKfxRobustFilesystem.FileExists(strLocalProfileFilePath, false))
                    {
                        oKfxRobustFilesystem.DeleteFile(strLocalProfileFilePath, true);
                    }
                }
            }
        }

        private void RenameProfileFolder(string strFromPath, string strToPath)
        {
            IKfxRobustFilesystem oKfxRobustFilesystem = new KfxRobustFilesystemClass();
            using (ComDisposer oKfxRobustFilesystemDisposer = new ComDisposer(oKfxRobustFilesystem))
            {
                // We can't just call oKfxRobustFilesystem.MoveDirectory because we need it to work across volumes
                oKfxRobustFilesystem.CopyDirectory(strFromPath, strToPath);
                // Runs only after the copy returns, so a copy that throws leaves the source folder
                // in place.
                oKfxRobustFilesystem.RemoveDirectory(strFromPath, true);
            }
        }

        /// <summary>
        /// Starts false and becomes true only when the shared source folder exists and holds at
        /// least one .ini; access errors are logged and a vanished folder is ignored, both leaving
        /// it false.
        /// </summary>
        private void UpdateSharedProfilesExist()
        {
            m_bSharedProfilesExist = false;
            try
            {
                IKfxRobustFilesystem oKfxRobustFilesystem = new KfxRobustFilesystemClass();
                using (ComDisposer oKfxRobustFilesystemDisposer = new ComDisposer(oKfxRobustFilesystem))
                {
                    if (oKfxRobustFilesystem.DirectoryExists(m_strSharedProfilePath, false))
                    {
                        string[] strProfileArray = null;
                        oKfxRobustFilesystem.GetFiles(m_strSharedProfilePath, "*" + cm_strScanProfileExt, out strProfileArray);
                        if (null != strProfileArray && strProfileArray.GetLength(0) > 0)
                        {
                            m_bSharedProfilesExist = true;
                        }
                    }
                }
            }
            catch (System.UnauthorizedAccessException e)
            {
                LogMessage(e.Message, 0, 0);
            }
            catch (System.IO.DirectoryNotFoundException)
            { 
            }
        }

        /// <summary>
        /// Null when no VRS folder is known or ScannerConfigUI.dll is not found there, which is
        /// logged; other load errors propagate to the caller.
        /// </summary>
        private Assembly GetConfigureScannerAssembly()
        {
            Assembly oConfigureScannerAssembly = null;
            if (false == string.IsNullOrEmpty(m_strVRSBinaryPath))
            {
                string strConfigScannerPath = Path.Combine(m_strVRSBinaryPath, "ScannerConfigUI.dll");
                try
                {
                    oConfigureScannerAssembly = Assembly.LoadFrom(strConfigScannerPath);
                }
                catch (FileNotFoundException e)
                {
                    LogMessage(e.Message, 0, 0);
                }
            }
            return oConfigureScannerAssembly;
        }

        /// <summary>
        /// Times at most one second apart compare as equal, otherwise the usual ordering. Example:
        /// 12:00:00.2 against 12:00:01.1 differ by 0.9 s and give 0; 12:00:03 against 12:00:01
        /// gives a positive result. DateTime subtraction ignores Kind, so UTC and local values are
        /// compared by their raw ticks.
        /// </summary>
        private int DateTimeCompareWithBuffer(DateTime oDateTime1, DateTime oDateTime2)
        {
            TimeSpan bufferedTime = new TimeSpan(0, 0, 0, 1, 0);
            TimeSpan timeDifference = oDateTime1.Subtract(oDateTime2).Duration();

            if (timeDifference <= bufferedTime)
            {
                return 0;
            }
            else
            {
                return System.DateTime.Compare(oDateTime1, oDateTime2);
            }
        }

        /// <summary>
        /// Reads the DisableSharingProfiles attribute of the ACIServer element in the configuration
        /// XML; a missing element or attribute, or any error, gives 0. UpdateFromRemote treats 1 as
        /// sharing disabled.
        /// </summary>
        private int GetDisableSharingProfilesFromACConfig()
        {
            int nDisableSharingProfiles = 0;
            try
            {
                DataElement oFileSystemAttributesXmlData = new DataElement();
                oFileSystemAttributesXmlData.SetXmlString(sm_oAcConfig.Read());
                DataElement oXmlChildElement = oFileSystemAttributesXmlData.FindChildElementByName("ACIServer");
                if (null != oXmlChildElement && false == oXmlChildElement.IsNull())
                {
                    nDisableSharingProfiles = oXmlChildElement.GetIntAttribute("DisableSharingProfiles", 0);
                }
            }
            catch (Exception)
            {
                nDisableSharingProfiles = 0;
            }
            return nDisableSharingProfiles;
        }
        #endregion //Private Functions
    }
}
