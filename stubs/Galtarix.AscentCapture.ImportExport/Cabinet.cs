// Stand-in for the cabinet (.cab) library of the import/export program: writes and reads cabinets in the Microsoft cabinet format, one folder, stored without compression.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace Galtarix.AscentCapture.ImportExport
{
    internal static class Cabinet
    {
        const int cm_nBlock = 32768;

        /// <summary>Packs the files of a folder (not its subfolders) into a cabinet.</summary>
        public static void Pack(string strFolder, string strCabFile)
        {
            string[] files = Directory.GetFiles(strFolder);
            Array.Sort(files, StringComparer.OrdinalIgnoreCase);
            byte[][] contents = new byte[files.Length][];
            int nFileTable = 0, nTotal = 0;
            for (int i = 0; i < files.Length; i++)
            {
                contents[i] = File.ReadAllBytes(files[i]);
                nFileTable += 16 + Encoding.ASCII.GetByteCount(Path.GetFileName(files[i])) + 1;
                nTotal += contents[i].Length;
            }
            int nBlocks = (nTotal + cm_nBlock - 1) / cm_nBlock;
            int nFirstFile = 36 + 8, nFirstData = nFirstFile + nFileTable;
            int nSize = nFirstData + nBlocks * 8 + nTotal;

            using (BinaryWriter w = new BinaryWriter(File.Create(strCabFile)))
            {
                // CFHEADER
                w.Write(Encoding.ASCII.GetBytes("MSCF")); w.Write(0); w.Write(nSize); w.Write(0);
                w.Write(nFirstFile); w.Write(0); w.Write((byte)3); w.Write((byte)1);
                w.Write((ushort)1); w.Write((ushort)files.Length); w.Write((ushort)0); w.Write((ushort)0); w.Write((ushort)0);
                // CFFOLDER: no compression
                w.Write(nFirstData); w.Write((ushort)nBlocks); w.Write((ushort)0);
                // CFFILE entries
                int nOffset = 0;
                for (int i = 0; i < files.Length; i++)
                {
                    DateTime t = File.GetLastWriteTime(files[i]);
                    w.Write(contents[i].Length); w.Write(nOffset); w.Write((ushort)0);
                    w.Write((ushort)(((t.Year - 1980) << 9) | (t.Month << 5) | t.Day));
                    w.Write((ushort)((t.Hour << 11) | (t.Minute << 5) | (t.Second / 2)));
                    w.Write((ushort)0x20);
                    w.Write(Encoding.ASCII.GetBytes(Path.GetFileName(files[i]))); w.Write((byte)0);
                    nOffset += contents[i].Length;
                }
                // CFDATA blocks, no checksum
                byte[] all = new byte[nTotal];
                nOffset = 0;
                foreach (byte[] b in contents) { Buffer.BlockCopy(b, 0, all, nOffset, b.Length); nOffset += b.Length; }
                for (int nPos = 0; nPos < nTotal; nPos += cm_nBlock)
                {
                    int n = Math.Min(cm_nBlock, nTotal - nPos);
                    w.Write(0); w.Write((ushort)n); w.Write((ushort)n); w.Write(all, nPos, n);
                }
            }
        }

        /// <summary>Extracts every file of a cabinet into a folder.</summary>
        public static void Unpack(string strCabFile, string strFolder)
        {
            using (BinaryReader r = new BinaryReader(File.OpenRead(strCabFile)))
            {
                if (Encoding.ASCII.GetString(r.ReadBytes(4)) != "MSCF")
                    throw new InvalidDataException(strCabFile + " is not a cabinet file.");
                r.ReadInt32(); r.ReadInt32(); r.ReadInt32();
                int nFirstFile = r.ReadInt32(); r.ReadInt32(); r.ReadBytes(2);
                int nFolders = r.ReadUInt16(), nFiles = r.ReadUInt16(), nFlags = r.ReadUInt16();
                r.ReadBytes(4);
                int nFolderReserve = 0, nDataReserve = 0;
                if ((nFlags & 4) != 0)
                {
                    int nHeaderReserve = r.ReadUInt16(); nFolderReserve = r.ReadByte(); nDataReserve = r.ReadByte();
                    r.ReadBytes(nHeaderReserve);
                }
                if ((nFlags & 3) != 0)
                    throw new NotSupportedException("Cabinet sets that span several files are not supported.");

                List<byte[]> folders = new List<byte[]>();
                long[] starts = new long[nFolders]; int[] blocks = new int[nFolders];
                for (int i = 0; i < nFolders; i++)
                {
                    starts[i] = r.ReadUInt32(); blocks[i] = r.ReadUInt16();
                    if ((r.ReadUInt16() & 0xF) != 0)
                        throw new NotSupportedException("Only cabinets stored without compression can be read.");
                    r.ReadBytes(nFolderReserve);
                }
                for (int i = 0; i < nFolders; i++)
                {
                    r.BaseStream.Position = starts[i];
                    MemoryStream data = new MemoryStream();
                    for (int b = 0; b < blocks[i]; b++)
                    {
                        r.ReadInt32(); int n = r.ReadUInt16(); r.ReadUInt16(); r.ReadBytes(nDataReserve);
                        data.Write(r.ReadBytes(n), 0, n);
                    }
                    folders.Add(data.ToArray());
                }

                Directory.CreateDirectory(strFolder);
                r.BaseStream.Position = nFirstFile;
                for (int i = 0; i < nFiles; i++)
                {
                    int nLength = r.ReadInt32(), nOffset = r.ReadInt32(), nFolder = r.ReadUInt16();
                    r.ReadBytes(6);
                    List<byte> name = new List<byte>();
                    for (byte c = r.ReadByte(); c != 0; c = r.ReadByte()) name.Add(c);
                    using (FileStream f = File.Create(Path.Combine(strFolder, Path.GetFileName(Encoding.Default.GetString(name.ToArray()).Replace('\\', '/')))))
                        f.Write(folders[nFolder], nOffset, nLength);
                }
            }
        }
    }
}
