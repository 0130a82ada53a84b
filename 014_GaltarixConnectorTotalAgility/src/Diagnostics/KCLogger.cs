/*
 * Forwards a message to a release object by calling its LogError with this assembly's name as the
 * module. Each constructor rejects null and fills only one of the two fields, so Log writes
 * through the release data when it was given and otherwise through the setup data.
 */
using System;
using Galtarix.ReleaseLib;

namespace Galtarix.Connector.TotalAgility.Diagnostics
{
    public class KCLogger
    {
        private readonly IReleaseData _releaseData;
        private readonly IReleaseSetupData _releaseSetupData;
        private static readonly string ModuleName = typeof (KCLogger).Assembly.GetName().Name;

        public KCLogger(IReleaseData releaseData)
        {
            if (releaseData == null)
                throw new ArgumentNullException("releaseData");
            _releaseData = releaseData;
        }

        public KCLogger(IReleaseSetupData releaseSetupData)
        {
            if (releaseSetupData == null)
                throw new ArgumentNullException("releaseSetupData");

            _releaseSetupData = releaseSetupData;
        }

        public void Log(string message)
        {
            if (_releaseData != null)
            {
                // The leading -1 and the zeros are passed unchanged for every message.
                _releaseData.LogError(-1, 0, 0, message, ModuleName, 0);
            }
            else if (_releaseSetupData != null)
            {
                _releaseSetupData.LogError(-1, 0, 0, message, ModuleName, 0);
            }
        }
    }
}
