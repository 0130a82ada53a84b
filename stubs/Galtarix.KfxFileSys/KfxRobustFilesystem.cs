// Stand-in for the native robust file system object: file and folder operations on this machine's file system,
// with the retry protocol (OperationStart / OperationNeedsRetry) that retries a failed operation a few times.
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;

namespace Galtarix.KfxFileSys
{
    [Guid("8C1F6E20-2B7A-4D0E-9A51-0B1C2D3E4F01")]
    public interface IKfxRobustFilesystem
    {
        bool FileExists(string strPath, bool bRetry = false);
        bool DirectoryExists(string strPath, bool bRetry = false);
        void CreateDirectory(string strPath);
        void RemoveDirectory(string strPath, bool bRecursive = false);
        void CopyDirectory(string strFrom, string strTo);
        void CopyFile(string strFrom, string strTo);
        void MoveFile(string strFrom, string strTo);
        void DeleteFile(string strPath, bool bIgnoreMissing = false);
        void GetFiles(string strPath, string strPattern, out string[] astrFiles);
        void GetSubdirectories(string strPath, string strPattern, out string[] astrFolders);
        DateTime GetLastWriteTime(string strPath);
        string ReadFile(string strPath);
        void WriteFile(string strPath, string strText);
        void AppendStringToFile(string strPath, string strText);
        void WriteUTF8File(string strPath, string strText);
        void OperationStart(string strReadPath, string strWritePath);
        bool OperationNeedsRetry(bool bRetry);
        int GetFileAttributes(string strPath);
        void SetFileAttributes(string strPath, int nAttributes);
    }

    [ComImport, Guid("8C1F6E20-2B7A-4D0E-9A51-0B1C2D3E4F02"), CoClass(typeof(KfxRobustFilesystemClass))]
    public interface KfxRobustFilesystem : IKfxRobustFilesystem
    {
    }

    public class KfxRobustFilesystemClass : KfxRobustFilesystem
    {
        private const int MaxRetries = 3;
        private int m_nAttempt;

        public bool FileExists(string strPath, bool bRetry = false) => File.Exists(strPath);
        public bool DirectoryExists(string strPath, bool bRetry = false) => Directory.Exists(strPath);
        public void CreateDirectory(string strPath) => Directory.CreateDirectory(strPath);

        public void RemoveDirectory(string strPath, bool bRecursive = false)
        {
            if (Directory.Exists(strPath))
                Directory.Delete(strPath, bRecursive);
        }

        /// <summary>Copies the folder with its contents; a folder that is not there copies nothing.</summary>
        public void CopyDirectory(string strFrom, string strTo)
        {
            if (!Directory.Exists(strFrom))
                return;
            Directory.CreateDirectory(strTo);
            foreach (string file in Directory.GetFiles(strFrom))
                File.Copy(file, Path.Combine(strTo, Path.GetFileName(file)), true);
            foreach (string folder in Directory.GetDirectories(strFrom))
                CopyDirectory(folder, Path.Combine(strTo, Path.GetFileName(folder)));
        }

        public void CopyFile(string strFrom, string strTo) => File.Copy(strFrom, strTo, true);

        public void MoveFile(string strFrom, string strTo)
        {
            if (File.Exists(strTo))
                File.Delete(strTo);
            File.Move(strFrom, strTo);
        }

        public void DeleteFile(string strPath, bool bIgnoreMissing = false)
        {
            if (File.Exists(strPath) || !bIgnoreMissing)
                File.Delete(strPath);
        }

        // The names of the files (as the native call, which joins the folder and the pattern, so a pattern may start with a separator);
        // a folder that is not there has none.
        public void GetFiles(string strPath, string strPattern, out string[] astrFiles) =>
            astrFiles = Directory.Exists(strPath) ? Array.ConvertAll(Directory.GetFiles(strPath, strPattern.TrimStart('\\', '/')), Path.GetFileName) : new string[0];
        public void GetSubdirectories(string strPath, string strPattern, out string[] astrFolders) => astrFolders = Directory.GetDirectories(strPath, strPattern);
        public DateTime GetLastWriteTime(string strPath) => Directory.Exists(strPath) ? Directory.GetLastWriteTime(strPath) : File.GetLastWriteTime(strPath);
        public string ReadFile(string strPath) => File.ReadAllText(strPath);
        public void WriteFile(string strPath, string strText) => File.WriteAllText(strPath, strText);
        public void AppendStringToFile(string strPath, string strText) => File.AppendAllText(strPath, strText);
        public void WriteUTF8File(string strPath, string strText) => File.WriteAllText(strPath, strText, new System.Text.UTF8Encoding(false));

        public int GetFileAttributes(string strPath) => (int)File.GetAttributes(strPath);
        public void SetFileAttributes(string strPath, int nAttributes) => File.SetAttributes(strPath, (FileAttributes)nAttributes);

        /// <summary>Starts an operation on the files; the retries are counted from here.</summary>
        public void OperationStart(string strReadPath, string strWritePath) => m_nAttempt = 0;

        /// <summary>After a failure: true (after a short wait) while the operation may be tried again.</summary>
        public bool OperationNeedsRetry(bool bRetry)
        {
            if (!bRetry || ++m_nAttempt >= MaxRetries)
                return false;
            Thread.Sleep(100 * m_nAttempt);
            return true;
        }
    }
}
