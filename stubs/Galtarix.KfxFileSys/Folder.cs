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

        /// <summary>Whether the path names an existing folder; lStatus 0 when it does, else an error with its text.</summary>
        public bool IsValidNoThrow(ref int lStatus, ref string strErrorDesc)
        {
            lStatus = Directory.Exists(m_strPath) ? 0 : 76;
            strErrorDesc = lStatus == 0 ? "" : "Path not found: " + m_strPath;
            return lStatus == 0;
        }

        /// <summary>Makes the folder and any missing parents (bForce is not used: they are always made).</summary>
        public void CreatePath(bool bForce = false)
        {
            Directory.CreateDirectory(m_strPath);
        }

        /// <summary>Deletes the folder with everything in it; a folder that is not there is nothing to delete.</summary>
        public void Prune(bool bForce = false)
        {
            if (Directory.Exists(m_strPath))
                Directory.Delete(m_strPath, true);
        }

        /// <summary>Prune that reports a failure in lStatus/strError instead of raising it.</summary>
        public void PruneNoThrow(ref int lStatus, ref string strError)
        {
            try { Prune(); lStatus = 0; strError = ""; }
            catch (System.Exception ex) { lStatus = ex.HResult; strError = ex.Message; }
        }

        public void PruneNoThrow()
        {
            int lStatus = 0; string strError = "";
            PruneNoThrow(ref lStatus, ref strError);
        }

        /// <summary>Copies the folder with everything in it to strDestination.</summary>
        public void Copy(string strDestination)
        {
            string strSource = m_strPath.TrimEnd('\\', '/');
            foreach (string strDir in Directory.GetDirectories(strSource, "*", SearchOption.AllDirectories))
                Directory.CreateDirectory(System.IO.Path.Combine(strDestination, strDir.Substring(strSource.Length + 1)));
            Directory.CreateDirectory(strDestination);
            foreach (string strFile in Directory.GetFiles(strSource, "*", SearchOption.AllDirectories))
                File.Copy(strFile, System.IO.Path.Combine(strDestination, strFile.Substring(strSource.Length + 1)), true);
        }

        /// <summary>strPath relative to this folder (a folder's without its closing separator).</summary>
        public string GetRelativePath(string strPath)
        {
            string strBase = m_strPath.TrimEnd('\\', '/');
            return strPath.StartsWith(strBase, System.StringComparison.OrdinalIgnoreCase) ? strPath.Substring(strBase.Length).Trim('\\', '/') : strPath;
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
