/*
 * Runs the license server as a service. Init migrates older license data, then builds
 * SALicSvrOptions from built-in defaults and this machine's entry in the configuration XML, and
 * hands them to the base SALicSvr; Start and Stop simply forward to the base class.
 * ValidateErrorResources and RequiredResources both rely on the folder that LocalLicenseFolder
 * resolves. ValidateErrorResources probes that folder for read and write access, and
 * RequiredResources declares that it needs access for everyone. The other IServiceInfo members
 * return fixed values or a localized display name.
 */
using System;
using System.Resources;
using System.Text;

using Galtarix.SAL.Server;
using Galtarix.ACService;
using Galtarix.RENLETEC.Configuration;
using Galtarix.RENLETEC.Error;
using System.IO;
using System.Security.AccessControl;
using Microsoft.Win32;

namespace Galtarix.RENLETEC.ACLicSrv {
    public class LicServer : SALicSvr, IAscentCaptureService, IService, IServiceInfo {
        //Resource keys
        private const string cm_strDisplayName = "DisplayName";
        /// <summary>
        /// Resource keys for the error message. Which one is used depends on whether the read probe
        /// or the write probe failed.
        /// </summary>
        private const string cm_strNoReadAccess = "NoReadAccess";
        private const string cm_strNoWriteAccess = "NoWriteAccess";

        #region IAscentCaptureService Members

        /// <summary>
        /// Prepares the base server: migration first, then defaults, then per-machine overrides
        /// from configuration, and finally base.Init with the resulting options.
        /// </summary>
        public void Init(IServiceUtil oServiceUtil) {
            // Migration runs before base.Init, so copied registry values and data files are in
            // place before the base server is set up.
            UpgradeLicenseData upgradeLicenseData = new UpgradeLicenseData();
            if (upgradeLicenseData.NeedsUpgrade()) {
                upgradeLicenseData.Upgrade();
            }
            SALicSvrOptions options = new SALicSvrOptions();
            // The default is to serve both legacy and WCF clients. A standalone install is reduced
            // to legacy only.
            options.ServerType = eSALicSvrType.LegacyAndWcf;
            if (AscentInfo.IsStandalone()) {
                options.ServerType = eSALicSvrType.Legacy;
            }
            options.WcfServerType = eSALLicSvrWcfType.NamedPipesAndTcp;

            try {
                System.Xml.XmlDocument tmpXMLDoc = new System.Xml.XmlDocument();
                Galtarix.ACConfiguration.IACConfig acConfig = new Galtarix.ACConfiguration.ACConfig();
                acConfig.Initialize(null, null);
                tmpXMLDoc.LoadXml(acConfig.Read());
                // Only the first Service node whose Host equals Environment.MachineName (compared
                // case-insensitively) is applied, because of the break below. Nodes without a Host
                // attribute are skipped.
                System.Xml.XmlNodeList xmlNodeList = tmpXMLDoc.SelectNodes("//ACConfig/Services/Licensing/Service");
                foreach (System.Xml.XmlElement currentNode in xmlNodeList) {
                    if (currentNode.HasAttribute("Host")) {
                        string strHost = (string)currentNode.Attributes["Host"].Value;
                        if (String.Compare(strHost, Environment.MachineName, StringComparison.OrdinalIgnoreCase) == 0) {
                            if (currentNode.HasAttribute("Port")) {
                                string strPort = (string)currentNode.Attributes["Port"].Value;
                                int nLegacyServerPort = 0;
                                // A missing or non-numeric Port leaves whatever port the options
                                // object already holds. For example, "abc" fails TryParse and
                                // nothing is assigned.
                                if (Int32.TryParse(strPort, out nLegacyServerPort)) {
                                    options.LegacyServerPort = nLegacyServerPort;
                                }
                            }
                            if (currentNode.HasAttribute("WcfPort")) {
                                string strPort = (string)currentNode.Attributes["WcfPort"].Value;
                                int nWcfServerPort = 0;
                                if (Int32.TryParse(strPort, out nWcfServerPort)) {
                                    options.WcfServerPort = nWcfServerPort;
                                }
                            }
                            // Only "WcfOnly" and "LegacyOnly", in any letter case, change the WCF
                            // type. Any other value keeps NamedPipesAndTcp.
                            if (currentNode.HasAttribute("WcfType")) {
                                string strWcfType = (string)currentNode.Attributes["WcfType"].Value;
                                if (String.Compare(strWcfType, "WcfOnly", StringComparison.OrdinalIgnoreCase) == 0) {
                                    options.WcfServerType = Galtarix.SAL.Server.eSALLicSvrWcfType.WcfOnly;
                                }
                                else if (String.Compare(strWcfType, "LegacyOnly", StringComparison.OrdinalIgnoreCase) == 0) {
                                    options.WcfServerType = Galtarix.SAL.Server.eSALLicSvrWcfType.LegacyOnly;
                                }
                            }
                            break;

                        }
                    }
                }
            }
            catch (Exception ex) {
                // A config read or XML parse failure only produces a warning. Startup continues
                // with whatever options were set before the exception, so a malformed file leaves
                // the defaults in place.
                oServiceUtil.WriteEventLogEntryWarning("Error reading ACConfig file on license server startup: " + ex.Message);
            }
            base.Init(options);
        }

        /// <summary>
        /// Returns null when the license folder can be both read and written. Otherwise it returns
        /// a single localized message naming the folder.
        /// </summary>
        public string[] ValidateErrorResources() {
            try {
                string strLocalLicenseFolder = LocalLicenseFolder;

                bool bReadAccess = false;
                bool bWriteAccess = false;

                //Test for read access
                try {
                    // Any exception in this probe is swallowed, and bReadAccess stays false.
                    DirectoryInfo directoryInfo = new DirectoryInfo(strLocalLicenseFolder);
                    FileInfo[] fileInfoArray = directoryInfo.GetFiles();
                    // Opening the first file for reading proves read access. If the folder is
                    // empty, listing its subdirectories serves as the read test instead.
                    if (fileInfoArray.GetLength(0) > 0) //Found a file
                    {
                        //Just make sure we can read the file
                        FileStream fileStream = new FileStream(fileInfoArray[0].FullName, FileMode.Open, FileAccess.Read);
                        fileStream.Close();
                    }
                    else {
                        directoryInfo.GetDirectories();
                    }
                    bReadAccess = true;
                }
                catch {
                }

                //If we have read access
                if (bReadAccess) {
                    //Test for write access
                    try {
                        // The write probe creates and then deletes a file with a fixed name. The
                        // write test runs only after the read test has passed.
                        string szFilename = Path.Combine(strLocalLicenseFolder, "{893E1AE3-E6B1-46f1-AA57-910E023512B9}");
                        FileStream fileStream = new FileStream(szFilename, FileMode.Create, FileAccess.Write);
                        fileStream.Close();
                        File.Delete(szFilename);
                        bWriteAccess = true;
                    }
                    catch {
                    }
                }
                //If we don't have write access
                if (!bReadAccess || !bWriteAccess) {
                    ACLicSrvRes res = new ACLicSrvRes();
                    return new string[] {
						String.Format(ACLicSrvRes.ReplaceProductTokens(bReadAccess ?
						res.GetString(cm_strNoWriteAccess) : res.GetString(cm_strNoReadAccess)), strLocalLicenseFolder) };
                }

            }
            catch (KfxException) {
                // A KfxException is rethrown unchanged, so it is not wrapped a second time below.
                throw;
            }
            catch (Exception ex) {
                // Any other failure, for example one from resolving LocalLicenseFolder, is wrapped
                // with the "AcLicSrv" source.
                throw new KfxException("AcLicSrv", ex);
            }
            return null;
        }

        public string[] ValidateWarningResources() {
            return null;
        }

        #endregion

        #region IService Members

        /// <summary>
        /// Explicit implementations, reachable only through IService, that forward to the base
        /// server.
        /// </summary>
        void IService.Start() { base.Start(); }
        void IService.Stop() { base.Stop(); }

        #endregion

        #region IServiceInfo Members

        public string Protocol {
            get { return "http"; }
        }

        public string[] Dependencies {
            get { return null; }
        }

        public string DisplayName {
            // The localized name is looked up again on every get.
            get { return new ACLicSrvRes().GetString(cm_strDisplayName); }
        }

        public long HelpID {
            get { return 25706; }
        }

        public string Key {
            get { return "Licensing\\Licensing Service"; }
        }


        public bool RequiredLogonUser {
            get {
                return false;
            }
        }

        public RequiredResource[] RequiredResources {
            get {
                // Declares that the license folder must be accessible to everyone, matching the
                // read and write probes in ValidateErrorResources.
                return new RequiredResource[] { new RequiredResource(LocalLicenseFolder, AccessTypeEnum.Everyone) };
            }
        }

        #endregion

        /// <summary>
        /// Picks the license data folder. It uses CommonApplicationData\Galtarix\Ascent when that
        /// folder contains Server\DB. Failing that, it uses ServerPath on a standalone install, and
        /// otherwise a folder derived from LocalPath.
        /// </summary>
        private string LocalLicenseFolder {
            get {
                string result = "";
                string strDefault = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Galtarix\\Ascent");
                if (Directory.Exists(Path.Combine(strDefault, "Server\\DB"))) {
                    result = strDefault;
                }
                else {
                    if (AscentInfo.IsStandalone()) {
                        // On standalone installs, ServerPath is returned as is, with no trimming.
                        return AscentInfo.ServerPath;
                    }
                    else {
                        result = AscentInfo.LocalPath;
                        // Drops the last path segment of LocalPath. For example, C:\A\ServLib\Bin
                        // becomes C:\A\ServLib. The ServLib check below then trims it to C:\A. A
                        // LocalPath of C:\A\Data\Bin stops at C:\A\Data.
                        result = result.Substring(0, result.LastIndexOf(Path.DirectorySeparatorChar));
                        int slashIndex = result.LastIndexOf("ServLib");
                        int nextSlash = result.LastIndexOf(Path.DirectorySeparatorChar);
                        // Matches only when "ServLib" begins right after the last separator, i.e.
                        // it is the final segment.
                        if (slashIndex == nextSlash + 1) {
                            result = result.Substring(0, nextSlash);
                        }
                    }
                }
                return result;
            }
        }
    }
}
