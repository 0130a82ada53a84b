using System;
using System.Runtime.InteropServices;
using Galtarix.VrsInfo;

namespace Galtarix.AscentCapture.ScanSource
{
    /// <summary>
    /// The notification from the scanner driver layer that its active profile changed: while
    /// connected, such a change marks the source's profiles as local.
    /// </summary>
    public partial class ScanSource
    {
        /// <summary>
        /// Connects once, and only to a driver layer that reports profile changes. Without the
        /// driver layer there is nothing to connect to, and no error is raised.
        /// </summary>
        public void ConnectVRSProfileNotify()
        {
            if (null != m_oVRSProfNotify || false == m_bVRSFullyCompatible)
            {
                return;
            }
            try
            {
                m_oVRSProfNotify = new ProfNotifyClass();
                m_oVRSProfNotify.ProfileModified += OnVRSProfileModified;
            }
            catch (COMException e)
            {
                m_oVRSProfNotify = null;
                LogMessage(e.Message, 0, 0);
            }
        }

        public void DisconnectVRSProfileNotify()
        {
            if (null == m_oVRSProfNotify)
            {
                return;
            }
            m_oVRSProfNotify.ProfileModified -= OnVRSProfileModified;
            if (Marshal.IsComObject(m_oVRSProfNotify))
            {
                Marshal.ReleaseComObject(m_oVRSProfNotify);
            }
            m_oVRSProfNotify = null;
        }
    }
}
