using System;
using System.IO;

namespace Galtarix.RENLETEC.IO
{
    [CLSCompliant(true)]
	public class Folder
	{
        /// <summary>
        /// Determine if the speced folder is contained in the string path
        /// </summary>
        /// <param name="strPath">The path to check</param>
        /// <param name="strFolder">The folder within the strPath</param>
        public static bool FolderContainInPath(string strPath, string strFolder)
        {
            strFolder = "\\" + strFolder + "\\";

            strPath = strPath.ToLower();
            return (strPath.IndexOf(strFolder.ToLower()) >= 0);
        }

        /// <summary>
        /// Return a shortened version of a full disk path.
        /// </summary>
        /// <param name="strFullPath">The path to be evaluated.</param>
        /// <param name="strBeginPart">Specifies where in the path to begin returning results.</param>
        /// <returns>Relative path</returns>
        public static string StripPath(string strFullPath, string strBeginPart)
        {
            string strAfterBeginPart = strFullPath;
            if (!strFullPath.StartsWith(strBeginPart))
            {
                strFullPath = System.IO.Path.GetFullPath(strFullPath);
                strBeginPart = System.IO.Path.GetFullPath(strBeginPart);
            }

            if (strFullPath.StartsWith(strBeginPart))
            {
                strAfterBeginPart = strFullPath.Remove(0, strBeginPart.Length);
                if (strAfterBeginPart.StartsWith(System.IO.Path.DirectorySeparatorChar.ToString()))
                {
                    strAfterBeginPart = strAfterBeginPart.Remove(0, 1);
                }
            }

            return strAfterBeginPart;
        }

        /// <summary>
        /// Given two FileInfo objects, copy the file (or folder if pointed to a folder).
        /// </summary>
        /// <param name="oSrc">FileInfo of the file to be copied</param>
        /// <param name="oDest">FileInfo of the destination.</param>
        public static void CopyFileOrFolder(System.IO.FileInfo oSrc, System.IO.FileInfo oDest)
        {
            if (Directory.Exists(oSrc.FullName))
            {
                CopyFolder(oSrc.FullName, oDest.FullName);
            }
            else
            {
                File.Copy(oSrc.FullName, oDest.FullName, true);
            }
        }
        
        /// <summary>
        /// Copy the files and non-empty folders from one folder to another.
        /// </summary>
        /// <seealso cref="CopyFileOrFolder(System.IO.FileInfo,System.IO.FileInfo)"/>
        /// <param name="strSrcFolder"> The path of the folder to be copied.</param>
        /// <param name="strDestFolder"> The path of the destination for the copy. It will be created
        /// if it does not exist.</param>
        /// <remarks>
        /// CopyFolder is recursive.
        /// </remarks>
        public static void CopyFolder(string strSrcFolder, string strDestFolder)
        {
            DirectoryInfo oSrcFolder = new DirectoryInfo(strSrcFolder);
            DirectoryInfo oDstFolder = new DirectoryInfo(strDestFolder);
 
            if (oSrcFolder.Exists == false)
                return;
            
            if (oDstFolder.Exists == false)
            {
                oDstFolder.Create();
            }

            FileInfo[] rgFile = oSrcFolder.GetFiles();
            for (int i = 0; i < rgFile.Length; i++)
            {
                File.Copy(rgFile[i].FullName, oDstFolder.FullName + @"\" + rgFile[i].Name, true);
            }

            DirectoryInfo[] rgDirInfo = oSrcFolder.GetDirectories();
            for (int i = 0; i < rgDirInfo.Length; i++)
            {
                CopyFolder(rgDirInfo[i].FullName, oDstFolder.FullName + @"\" + rgDirInfo[i].Name);
            }
        }

	}
}
