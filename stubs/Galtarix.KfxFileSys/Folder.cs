// Stand-in for the native file system library's Folder object: a path that is walked up and down one folder at a time.
using System.Collections;
using System.IO;

namespace Galtarix.KfxFileSys
{
    public class Folder
    {
        string m_strPath = "";

        static bool IsSeparator(char c) => c == '\\' || c == '/';

        char Separator => m_strPath.IndexOf('/') >= 0 && m_strPath.IndexOf('\\') < 0 ? '/' : '\\';

        /// <summary>The path; a path that names an existing folder ends with a separator.</summary>
        public string Path
        {
            get => m_strPath;
            set
            {
                m_strPath = value ?? "";
                if (m_strPath.Length > 0 && !IsSeparator(m_strPath[m_strPath.Length - 1]) && Directory.Exists(m_strPath))
                    m_strPath += Separator;
            }
        }

        /// <summary>Goes into the named subfolder.</summary>
        public void PushDir(string strName)
        {
            if (m_strPath.Length > 0 && !IsSeparator(m_strPath[m_strPath.Length - 1]))
                m_strPath += Separator;
            m_strPath += strName + Separator;
        }

        /// <summary>Goes up to the folder that holds the last part of the path (for a file: its folder).</summary>
        public void PopDir()
        {
            string strPath = m_strPath.TrimEnd('\\', '/');
            int i = strPath.LastIndexOfAny(new[] { '\\', '/' });
            m_strPath = i < 0 ? "" : strPath.Substring(0, i + 1);
        }

        /// <summary>Raises an error when the path is not a valid path.</summary>
        public bool IsValid()
        {
            System.IO.Path.GetFullPath(m_strPath);
            return true;
        }

        /// <summary>The kind of drive of the path (0 unknown, 1 no root folder, 3 fixed).</summary>
        public int DriveType
        {
            get
            {
                if (m_strPath.Length == 0 || !System.IO.Path.IsPathRooted(m_strPath))
                    return 1;
                return Directory.Exists(System.IO.Path.GetPathRoot(m_strPath)) ? 3 : 1;
            }
        }

        /// <summary>Adds the full path of every file and folder under the path, at every depth.</summary>
        public void FillDirectoryCollection(IList colEntries)
        {
            foreach (string strEntry in Directory.GetFileSystemEntries(m_strPath, "*", SearchOption.AllDirectories))
                colEntries.Add(strEntry);
        }
    }
}
