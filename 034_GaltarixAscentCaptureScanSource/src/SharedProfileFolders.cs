using System;
using System.Collections;
using System.Xml.Serialization;

namespace Galtarix.AscentCapture.ScanSource
{
    /// <summary>
    /// Root of the XML list of shared profile folders; XmlSerializer needs the public parameterless
    /// constructor and the public read-write properties.
    /// </summary>
    [Serializable]
    [XmlRoot(ElementName = "GaltarixCaptureSharedProfiles")]
    public class SharedProfileFolders
    {
        private ArrayList m_oFolderElementList;
        private ArrayList m_oDeletedFolderList;
        private int m_nDisableSharingProfiles;

        /// <summary>
        /// Each SharedFolderElement is written as a repeated SharedProfileFolder element directly
        /// under the root, with no wrapping list element.
        /// </summary>
        [XmlElement(Type = typeof(SharedFolderElement), ElementName = "SharedProfileFolder")]
        public ArrayList FolderElements
        {
            get { return m_oFolderElementList; }
            set { m_oFolderElementList = value; }
        }

        /// <summary>
        /// Folders taken out by Remove with history kept; nothing here ever takes an entry out of
        /// this list.
        /// </summary>
        [XmlElement(Type = typeof(SharedFolderElement), ElementName = "DeletedProfileFolder")]
        public ArrayList DeletedFolders
        {
            get { return m_oDeletedFolderList; }
            set { m_oDeletedFolderList = value; }
        }

        /// <summary>
        /// Kept as an int attribute rather than a bool; it starts at 0 and this class never reads
        /// it.
        /// </summary>
        [XmlAttribute(AttributeName = "DisableSharingProfiles")]
        public int DisableSharingProfiles
        {
            get { return m_nDisableSharingProfiles; }
            set { m_nDisableSharingProfiles = value; }
        }

        /// <summary>
        /// Sets the date and time of the folder contents change for a specified folder.
        /// This method should be called whether a folder is added, updated, or removed.
        /// </summary>
        /// <param name="strFolderName">including path</param>
        /// <param name="dt">date Time</param>
        public void SetDateTime(string strFolderName, DateTime dt)
        {
            // if the folder exists, update the modified time
            foreach (SharedFolderElement element in FolderElements)
            {
                // Folder names match without regard to case, so "C:\Profiles" and "c:\profiles"
                // are one entry; the first match wins.
                if (string.Compare(element.Name, strFolderName, StringComparison.OrdinalIgnoreCase) == 0)
                {
                    element.FolderModDateTime = dt;
                    return;
                }
            }

            // folder doesn't exist, so add it
            SharedFolderElement folderElement = new SharedFolderElement();
            folderElement.Name = strFolderName;
            folderElement.FolderModDateTime = dt;

            // An unknown folder is appended, so calling this never leaves a folder missing from
            // the list.
            FolderElements.Add(folderElement);
        }

        /// <summary>
        /// Gets the date and time of the last folder contents change for a specified folder.
        /// </summary>
        public DateTime GetDateTime(string strFolderName)
        {
            foreach (SharedFolderElement element in FolderElements)
            {
                if (string.Compare(element.Name, strFolderName, StringComparison.OrdinalIgnoreCase) == 0)
                {
                    return element.FolderModDateTime;
                }
            }

            // element was not found
            return DateTime.MinValue;

        }

        /// <summary>
        /// A null or empty name is always reported as absent, even though SetDateTime can add an
        /// entry with an empty name.
        /// </summary>
        public bool Exists(string strFolderName)
        {
            if (!string.IsNullOrEmpty(strFolderName))
            {
                foreach (SharedFolderElement element in FolderElements)
                {
                    if (string.Compare(element.Name, strFolderName, StringComparison.OrdinalIgnoreCase) == 0)
                    {
                        return true;
                    }
                }
            }

            return false;
        }

        public void Remove(string strFolderName, bool bRetainHistory)
        {
            int nIndex = -1;
            SharedFolderElement element = null;

            // Indexed loop so the match can be removed after the loop; removing it inside a
            // foreach would break the enumerator.
            for (int i = 0; i < FolderElements.Count; i++)
            {
                element = FolderElements[i] as SharedFolderElement;
                if (string.Compare(element.Name, strFolderName, StringComparison.OrdinalIgnoreCase) == 0)
                {
                    nIndex = i;
                    break;
                }
            }
            if (nIndex >= 0)
            {
                // A copy keeps the deletion apart from the live entry; the transfer time is not
                // copied and stays MinValue.
                if (bRetainHistory)
                {
                    SharedFolderElement folderElement = new SharedFolderElement();
                    folderElement.Name = element.Name;
                    folderElement.FolderModDateTime = element.FolderModDateTime;
                    DeletedFolders.Add(folderElement);
                }
                // Nothing happens when the name is not found, so removing twice is harmless.
                FolderElements.RemoveAt(nIndex);
            }
        }

        /// <summary>
        /// Sets the date and time of the last transfer for a specified folder,
        /// if that folder is already in the list.
        /// </summary>
        /// <param name="strFolderName">including path</param>
        /// <param name="dt">date Time</param>
        public void SetTransferDateTime(string strFolderName, DateTime dt)
        {
            // if the folder exists, update the transfer time
            foreach (SharedFolderElement element in FolderElements)
            {
                // Unlike SetDateTime, an unknown folder is silently ignored, so the change time
                // must be recorded first.
                if (string.Compare(element.Name, strFolderName, StringComparison.OrdinalIgnoreCase) == 0)
                {
                    element.FolderTransferDateTime = dt;
                    return;
                }
            }
        }

        /// <summary>
        /// Gets the date and time of the last transfer for a specified folder.
        /// </summary>
        public DateTime GetTransferDateTime(string strFolderName)
        {
            foreach (SharedFolderElement element in FolderElements)
            {
                if (string.Compare(element.Name, strFolderName, StringComparison.OrdinalIgnoreCase) == 0)
                {
                    return element.FolderTransferDateTime;
                }
            }

            // element was not found
            return DateTime.MinValue;

        }

        /// <summary>
        /// Constructor
        /// </summary>
        public SharedProfileFolders()
        {
            // Both lists start empty so the lookups can loop over them straight away; the XML
            // reader fills them when the file holds entries.
            m_oFolderElementList = new ArrayList();
            m_oDeletedFolderList = new ArrayList();
            m_nDisableSharingProfiles = 0;
        }


    }

    [Serializable]
    public class SharedFolderElement
    {
        /// <summary>
        /// Defaults to an empty name and MinValue times, so a new or partly read element has a
        /// known state.
        /// </summary>
        private String m_strName = "";
        private DateTime m_dtFolderMod = DateTime.MinValue;
        private DateTime m_dtFolderXfer = DateTime.MinValue;

        /// <summary>
        /// Folder name (full path)
        /// </summary>
        public String Name
        {
            get { return m_strName; }
            set { m_strName = value; }
        }

        /// <summary>
        /// The time (UTC data/time) of the most recent change in the content of this folder
        /// </summary>
        public DateTime FolderModDateTime
        {
            // Stored as given and turned to UTC on read; a Local or Unspecified value is shifted
            // by the machine offset, so the result can differ between time zones.
            get { return m_dtFolderMod.ToUniversalTime(); }
            set { m_dtFolderMod = value; }
        }

        /// <summary>
        /// The time (UTC date/time) of the transfer, in or out, of the matching named folder
        /// </summary>
        public DateTime FolderTransferDateTime
        {
            // Same UTC rule as FolderModDateTime; MinValue stays near MinValue, so "never
            // transferred" is still recognizable.
            get { return m_dtFolderXfer.ToUniversalTime(); }
            set { m_dtFolderXfer = value; }
        }
    }
}
