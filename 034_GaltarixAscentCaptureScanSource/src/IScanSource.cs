/*
 * Declares the dual COM interface through which callers manage scan sources, scan and VRS profile
 * paths, profile dialogs, shared-profile copies and folder date stamps. Because it is COM-visible
 * with a fixed GUID and dual binding, clients may call it through the vtable or through dispatch.
 * Member order sets the vtable slots, so inserting or reordering members breaks clients already
 * built against it. Date-times cross this boundary as strings.
 */
using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace Galtarix.AscentCapture.ScanSource {
    /// <summary>
    /// IScanSource interface
    /// </summary>
    [ComVisible(true)]
    [Guid("00786F63-792E-425d-B3F1-2EB96B261169")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IScanSource
    {
        #region Public Methods
        /// <summary>
        /// Dispose
        /// </summary>
        void Dispose();

        string SourceName { get; set; }
        string ProfileName { get; set; }
        /// <summary>
        /// These two profile paths are read-only here, so COM clients get only a getter for each.
        /// </summary>
        string ScanProfilePath { get;}
        string VRSProfilePath { get;}
        bool SourceIsModified { get; set;}
        bool SourceProfilesAreShared { get;}
        bool ShowAddScannerDialog();
        bool ShowLoadProfileDialog();
        bool ShowSaveProfileDialog();
        bool ShowDeleteProfileDialog();
        bool SaveProfilesAsShared();
        bool RevertToSharedProfiles();
        bool UpdateFromRemote(string strUploadFolder);
        bool ValidProfileFileExists();
        bool SpecifiedSourceIsModified(string strSourceName);
        bool SharedProfilesExist();
        bool VRSProfileNeedsToBeLoaded();
        bool SetVRSProfile();
        string GetDefaultProfile();
        void ConnectVRSProfileNotify();
        void DisconnectVRSProfileNotify();
        bool AddScannerDialogAvailable();
        void SetVRSLocation(string strVRSLocation);
        string GetSharedProfileXMLString();
        /// <summary>
        /// Takes two date-time strings and returns an int to order them.
        /// </summary>
        int CompareProfileFolderDateTime(string strDateTime1, string strDateTime2);
        string CopySourceProfilesForTransfer(string strScanSourceFolderName);
        string GetProfileFolderModifiedDateTime(string strFolder);
        bool SetProfileFolderModifiedDateTime(string strFolder, string strDateTime);
        string GetProfileFolderTransferDateTime(string strFolder);
        bool SetProfileFolderTransferDateTime(string strFolder, string strDateTime);
        bool CopySharedProfileFolders(string strTargetFolder);
        bool CopySharedProfileFolder(string strProfileFolder, string strTargetFolder, bool bIncludeXML);
        bool SaveSharedProfileXMLFromString(string strXML, string strTargetFolder);
        string[] GetAvailableProfiles();
        #endregion
       
      }
}
