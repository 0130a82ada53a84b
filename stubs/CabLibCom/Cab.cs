// Stand-in for the native cabinet library: a folder is packed into one archive file and unpacked again (ZIP format inside, since both sites use this library).
using System.IO;
using System.IO.Compression;

namespace CabLibCom
{
    public class Cab
    {
        /// <summary>Packs the files and subfolders of strFolder into the archive strCabFile, replacing it.</summary>
        public void CompressFolder(string strCabFile, string strFolder)
        {
            // The archive may be placed inside the folder it packs: it is built elsewhere first.
            string strTemp = Path.GetTempFileName();
            File.Delete(strTemp);
            if (File.Exists(strCabFile)) File.Delete(strCabFile);
            ZipFile.CreateFromDirectory(strFolder, strTemp);
            File.Move(strTemp, strCabFile);
        }

        /// <summary>Unpacks the archive strCabFile into strFolder, replacing files of the same name.</summary>
        public void DecompressFolder(string strCabFile, string strFolder)
        {
            Directory.CreateDirectory(strFolder);
            using (ZipArchive oArchive = ZipFile.OpenRead(strCabFile))
            {
                foreach (ZipArchiveEntry oEntry in oArchive.Entries)
                {
                    string strTarget = Path.Combine(strFolder, oEntry.FullName);
                    if (oEntry.FullName.EndsWith("/")) { Directory.CreateDirectory(strTarget); continue; }
                    Directory.CreateDirectory(Path.GetDirectoryName(strTarget));
                    oEntry.ExtractToFile(strTarget, true);
                }
            }
        }
    }
}
