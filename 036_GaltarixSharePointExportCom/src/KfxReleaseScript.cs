/*
 * Exposes document export to COM hosts by wrapping the host's IReleaseData in a ReleaseDataAdapter
 * and passing that adapter to a Release object. DocumentData must be set before OpenScript,
 * because OpenScript builds the Release from the adapter. ReleaseDoc checks login once per open
 * session and then delegates each document to Release.
 */
using System;
using Galtarix.TAPCommon.TAPLib;
using Galtarix.ReleaseLib;
using System.Runtime.InteropServices;

namespace Galtarix.SharePoint.Export.Com
{
    [ComVisibleAttribute(true)]
    [GuidAttribute("A29DA9CE-D7BF-45f8-8F56-592D936BC082")]
    [ClassInterface(ClassInterfaceType.None)]
    [ProgId("Galtarix.SharePoint.Export.8")]
    public class KfxReleaseScript : IKfxReleaseScript
    {
        /// <summary>
        /// Keeps track of whether login has already been attempted or not - in case 
        /// the export connector is resending a document because of a failure
        /// </summary>
        private Boolean _alreadyAttemptedLogin;

        private Release _release;

        private ReleaseDataAdapter _releaseDataAdapter;

        public IReleaseData DocumentData
        {
            get
            {
                return _releaseDataAdapter.IReleaseData;
            }
            set
            {
                // The first assignment creates the adapter. Later assignments dispose it and give
                // the same instance the new data.
                if (_releaseDataAdapter == null)
                {
                    _releaseDataAdapter = new ReleaseDataAdapter(value);
                }
                else
                {
                    _releaseDataAdapter.Dispose();
                    _releaseDataAdapter.IReleaseData = value;
                }
            }
        }

        public KfxReturnValue OpenScript()
        {
            // Clearing the flag makes each OpenScript session check login again on its first
            // document.
            _alreadyAttemptedLogin = false;
            _release = new Release(_releaseDataAdapter);

            return KfxReturnValue.KFX_REL_SUCCESS;
        }

        public KfxReturnValue CloseScript()
        {
            Logger.InitReleaseData(_releaseDataAdapter, My.Resources.Resources.ConnectorName);

            // The null-conditional call covers a close without DocumentData ever having been set.
            _releaseDataAdapter?.Dispose();
            return KfxReturnValue.KFX_REL_SUCCESS;
        }

        public KfxReturnValue ReleaseDoc()
        {
            Logger.InitReleaseData(_releaseDataAdapter, My.Resources.Resources.ConnectorName);

            // Once a login check passes, later documents, including resends, skip it. A failed
            // check leaves the flag false, so the next document tries again.
            if (!_alreadyAttemptedLogin)
            {
                if (!_release.VerifyLogin())
                {
                    return KfxReturnValue.KFX_REL_ERROR;
                }
                _alreadyAttemptedLogin = true;
            }
            return _release.ReleaseDoc(_releaseDataAdapter);
        }
    }
}
