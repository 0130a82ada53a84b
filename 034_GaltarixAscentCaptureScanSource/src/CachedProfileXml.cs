using System;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;
using Galtarix.AscentCapture.ScanSource;

namespace Galtarix.RENLETEC.ScanSourceXml
{
    /// <summary>
    /// The shared profile XML as last read: its list and its text, read again only when the
    /// file or the sharing setting changed since.
    /// </summary>
    public class CachedProfileXml
    {
        private readonly string m_strFilePath;
        private DateTime m_dtFileTime = DateTime.MinValue;
        private int m_nDisableSharingProfiles = -1;
        private SharedProfileFolders m_oFolders;

        public CachedProfileXml(string strFilePath)
        {
            m_strFilePath = strFilePath;
        }

        /// <summary>The XML text of the last read, with the sharing setting it was read under.</summary>
        public string CachedContents { get; private set; }

        public bool IsChanged(int nDisableSharingProfiles)
        {
            return null == m_oFolders || nDisableSharingProfiles != m_nDisableSharingProfiles ||
                File.GetLastWriteTimeUtc(m_strFilePath) != m_dtFileTime;
        }

        public SharedProfileFolders Read(int nDisableSharingProfiles)
        {
            if (IsChanged(nDisableSharingProfiles))
            {
                DateTime dtFileTime = File.GetLastWriteTimeUtc(m_strFilePath);
                XmlSerializer oXMLSerializer = new XmlSerializer(typeof(SharedProfileFolders));
                SharedProfileFolders oFolders;
                using (StreamReader oStreamReader = new StreamReader(m_strFilePath, new UTF8Encoding()))
                {
                    oFolders = (SharedProfileFolders)oXMLSerializer.Deserialize(oStreamReader);
                }
                oFolders.DisableSharingProfiles = nDisableSharingProfiles;
                using (StringWriter oWriter = new StringWriter())
                {
                    oXMLSerializer.Serialize(oWriter, oFolders);
                    CachedContents = oWriter.ToString();
                }
                m_oFolders = oFolders;
                m_dtFileTime = dtFileTime;
                m_nDisableSharingProfiles = nDisableSharingProfiles;
            }
            return m_oFolders;
        }
    }
}
