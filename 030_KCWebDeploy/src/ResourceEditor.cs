/*
 * Reads and replaces a named Win32 resource of a PE file as UTF-16 text, working on the image in
 * memory. ReadResource loads the file, finds the entry by type and name, copies its bytes out of a
 * pinned buffer and frees everything. UpdateResource copies the text to unmanaged memory, opens
 * the file, replaces the entry's data, then rebuilds the resource section, moves the data
 * directories to match and writes the whole file back. Handles are GCHandles over managed objects
 * owned by one PEModule, so each one from LoadLibrary or BeginUpdateResource has to end in
 * FreeLibrary or EndUpdateResource.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using AsmResolver;
using AsmResolver.PE;
using AsmResolver.PE.File;
using AsmResolver.PE.Win32Resources;
using AsmResolver.PE.Win32Resources.Builder;

namespace KCWebDeploy
{
    internal class ResourceEditor
    {
        // Managed in place of kernel32, over the PE image read with AsmResolver: a module or update
        // handle is a GCHandle to a PEModule, a resource handle one to its ResourceData, and a
        // loaded resource a pinned copy of its bytes, all freed with the module.
        private class PEModule
        {
            public string FileName;
            public PEFile File;
            public PEImage Image;
            /// <summary>
            /// Every handle given out for this module, freed together by FreeLibrary; the module's
            /// own handle is kept apart from this list.
            /// </summary>
            public List<GCHandle> Handles = new List<GCHandle>();

            /// <summary>
            /// Holds the value until the module is freed and returns the handle as an IntPtr; a
            /// pinned byte array is what lets LockResource give a fixed address.
            /// </summary>
            public IntPtr Keep(object value, GCHandleType type)
            {
                GCHandle handle = GCHandle.Alloc(value, type);
                this.Handles.Add(handle);
                return GCHandle.ToIntPtr(handle);
            }
        }

        /// <summary>
        /// Turns a handle back into its module; IntPtr.Zero maps to null, so a failed load can be
        /// tested for.
        /// </summary>
        private static PEModule Module(IntPtr hModule)
        {
            return hModule == IntPtr.Zero ? null : (PEModule)GCHandle.FromIntPtr(hModule).Target;
        }

        #region LOAD LIBRARY
        /// <summary>
        /// The whole file is read into memory, so it is not kept open and EndUpdateResource can
        /// later overwrite it; any read or parse error gives IntPtr.Zero.
        /// </summary>
        private static IntPtr LoadLibrary(string lpFileName)
        {
            try
            {
                PEModule module = new PEModule { FileName = lpFileName, File = PEFile.FromBytes(File.ReadAllBytes(lpFileName)) };
                module.Image = PEImage.FromFile(module.File);
                return GCHandle.ToIntPtr(GCHandle.Alloc(module));
            }
            catch (Exception)
            {
                return IntPtr.Zero;
            }
        }
        #endregion

        /// <summary>
        /// Frees the kept handles first and the module's own handle last; a zero handle returns
        /// false.
        /// </summary>
        private static bool FreeLibrary(IntPtr hModule)
        {
            PEModule module = Module(hModule);
            if (module == null)
            {
                return false;
            }
            module.Handles.ForEach(h => h.Free());
            GCHandle.FromIntPtr(hModule).Free();
            return true;
        }

        #region UPDATE RESOURCE
        /// <summary>
        /// Measures by reading the data again; hResource must come from FindResource, and hModule
        /// is not used.
        /// </summary>
        private static uint SizeofResource(IntPtr hModule, IntPtr hResource)
        {
            return (uint)ReadData((ResourceData)GCHandle.FromIntPtr(hResource).Target).Length;
        }

        /// <summary>
        /// The pinned copy belongs to the module and stays valid until FreeLibrary.
        /// </summary>
        private static IntPtr LoadResource(IntPtr hModule, IntPtr hResource)
        {
            byte[] data = ReadData((ResourceData)GCHandle.FromIntPtr(hResource).Target);
            return Module(hModule).Keep(data, GCHandleType.Pinned);
        }

        private static IntPtr LockResource(IntPtr hGlobal)
        {
            return GCHandle.FromIntPtr(hGlobal).AddrOfPinnedObject();
        }

        /// <summary>
        /// Finds the type by numeric ID, then the name ignoring case, and takes the first data
        /// entry whatever its language; a missing level at any point gives IntPtr.Zero.
        /// </summary>
        private static IntPtr FindResource(IntPtr hModule, string lpName, int lpType)
        {
            PEModule module = Module(hModule);
            ResourceDirectory typeDir = null;
            if (module == null || module.Image.Resources == null || !module.Image.Resources.TryGetDirectory((uint)lpType, out typeDir))
            {
                return IntPtr.Zero;
            }
            ResourceDirectory nameDir = typeDir.Entries.OfType<ResourceDirectory>().FirstOrDefault(e => string.Equals(e.Name, lpName, StringComparison.OrdinalIgnoreCase));
            ResourceData data = nameDir == null ? null : nameDir.Entries.OfType<ResourceData>().FirstOrDefault();
            return data == null ? IntPtr.Zero : module.Keep(data, GCHandleType.Normal);
        }

        /// <summary>
        /// Loads the file as LoadLibrary does, and starts from an empty root when asked to delete
        /// or when the file has no resources, so an update has a tree to go into.
        /// </summary>
        static IntPtr BeginUpdateResource(string pFileName, [MarshalAs(UnmanagedType.Bool)]bool bDeleteExistingResources)
        {
            IntPtr hUpdate = LoadLibrary(pFileName);
            if (hUpdate != IntPtr.Zero && (bDeleteExistingResources || Module(hUpdate).Image.Resources == null))
            {
                Module(hUpdate).Image.Resources = new ResourceDirectory(0u);
            }
            return hUpdate;
        }

        /// <summary>
        /// Creates the type and name directories when missing, storing a new name in uppercase. The
        /// data is copied out of lpData, so the caller may free that memory as soon as this
        /// returns.
        /// </summary>
        static bool UpdateResource(IntPtr hUpdate, int lpType, string lpName, ushort wLanguage, IntPtr lpData, uint cbData)
        {
            ResourceDirectory root = Module(hUpdate).Image.Resources;
            ResourceDirectory typeDir;
            if (!root.TryGetDirectory((uint)lpType, out typeDir))
            {
                typeDir = new ResourceDirectory((uint)lpType);
                root.InsertOrReplaceEntry(typeDir);
            }
            ResourceDirectory nameDir = typeDir.Entries.OfType<ResourceDirectory>().FirstOrDefault(e => string.Equals(e.Name, lpName, StringComparison.OrdinalIgnoreCase));
            if (nameDir == null)
            {
                nameDir = new ResourceDirectory(lpName.ToUpperInvariant());
                typeDir.Entries.Add(nameDir);
            }
            byte[] data = new byte[cbData];
            Marshal.Copy(lpData, data, 0, (int)cbData);
            nameDir.InsertOrReplaceEntry(new ResourceData(wLanguage, new DataSegment(data)));
            return true;
        }

        /// <summary>
        /// Without discard, this first records, for each data directory present except the
        /// certificate table, its section and its offset within that section. After the headers are
        /// recomputed, each directory can then be pointed back at the same spot.
        /// </summary>
        static bool EndUpdateResource(IntPtr hUpdate, bool fDiscard)
        {
            PEModule module = Module(hUpdate);
            if (!fDiscard)
            {
                PEFile file = module.File;
                // Data directories in sections after the resources move with them.
                List<Tuple<int, PESection, uint>> places = new List<Tuple<int, PESection, uint>>();
                for (int i = 0; i < file.OptionalHeader.DataDirectories.Count; i++)
                {
                    DataDirectory dir = file.OptionalHeader.DataDirectories[i];
                    PESection section;
                    if (i != (int)DataDirectoryIndex.CertificateDirectory && dir.IsPresentInPE && file.TryGetSectionContainingRva(dir.VirtualAddress, out section))
                    {
                        places.Add(Tuple.Create(i, section, dir.VirtualAddress - section.Rva));
                    }
                }

                // The serialized tree becomes the entire contents of the file's resource section,
                // or of a new .rsrc section when the file had none.
                ResourceDirectoryBuffer buffer = new ResourceDirectoryBuffer();
                buffer.AddDirectory(module.Image.Resources);
                PESection rsrc = places.Where(p => p.Item1 == (int)DataDirectoryIndex.ResourceDirectory).Select(p => p.Item2).FirstOrDefault();
                if (rsrc == null)
                {
                    rsrc = new PESection(".rsrc", SectionFlags.MemoryRead | SectionFlags.ContentInitializedData);
                    file.Sections.Add(rsrc);
                }
                rsrc.Contents = buffer;
                // UpdateHeaders reassigns section addresses to fit the new resource size. The loop
                // then rebases each recorded directory and keeps its size; for example, offset
                // 0x40 in a section moved from RVA 0x5000 to 0x6000 becomes 0x6040.
                file.UpdateHeaders();
                foreach (Tuple<int, PESection, uint> place in places)
                {
                    DataDirectory dir = file.OptionalHeader.DataDirectories[place.Item1];
                    file.OptionalHeader.DataDirectories[place.Item1] = new DataDirectory(place.Item2.Rva + place.Item3, dir.Size);
                }
                // Set from the buffer last, since the resource directory's size has changed as
                // well.
                file.OptionalHeader.SetDataDirectory(DataDirectoryIndex.ResourceDirectory, buffer);
                // The image is written over the original path; the file was read fully into
                // memory, so nothing is read from it during the write.
                using (FileStream stream = File.Create(module.FileName))
                {
                    file.Write(stream);
                }
            }
            // The module is freed in both cases, so the handle cannot be used after this call.
            return FreeLibrary(hUpdate);
        }

        private static byte[] ReadData(ResourceData data)
        {
            // Data that cannot be read counts as empty, which gives size 0.
            return data.CanRead ? data.CreateReader().ReadToEnd() : new byte[0];
        }
        #endregion

        public static string ReadResource(string strResourceLibrary, string strName, int nType)
        {
            /* Get pointer to location of resource */
            IntPtr h = LoadLibrary(strResourceLibrary);
            IntPtr ptrRes;
            IntPtr ptrResData;
            IntPtr ptrData;
            byte[] b;
            uint dwSize;
            try
            {
                ptrRes = FindResource(h, strName, nType);
                // A zero handle from LoadLibrary makes FindResource return zero as well, so an
                // unreadable file surfaces here as an exception.
                if (ptrRes == IntPtr.Zero)
                {
                    throw new Win32Exception();
                }

                ptrResData = LoadResource(h, ptrRes);
                if (ptrResData == IntPtr.Zero)
                {
                    throw new Win32Exception();
                }

                ptrData = LockResource(ptrResData);
                if (ptrData == IntPtr.Zero)
                {
                    throw new Win32Exception();
                }

                // The size comes from a second read of the same data, so it matches the length of
                // the pinned copy.
                dwSize = SizeofResource(h, ptrRes);
                b = new byte[dwSize];
                System.Runtime.InteropServices.Marshal.Copy(ptrData, b, 0, (int)dwSize);
            }
            finally
            {
                // This frees the pinned copy too, which is why the bytes are copied into b first.
                FreeLibrary(h);
            }

            // Reads the bytes as UTF-16 little-endian, the same encoding UpdateResource writes.
            UnicodeEncoding decoding = new UnicodeEncoding();
            return decoding.GetString(b);
        }

        public static void UpdateResource(string strResourceLibrary, string strName, int nType, string strValue)
        {
            /* Encode the new value as UTF-16 */
            UnicodeEncoding encoding = new UnicodeEncoding();
            // GetBytes emits no byte order mark, so the stored bytes are only the text, two bytes
            // per character.
            byte[] newValue = encoding.GetBytes(strValue);

            uint newResourceSize = (uint)newValue.Length;
            // UpdateResource copies the data out of this block, so freeing it in finally after the
            // write loses nothing.
            IntPtr newResource = System.Runtime.InteropServices.Marshal.AllocHGlobal((int)newResourceSize);

            try
            {
                System.Runtime.InteropServices.Marshal.Copy(newValue, 0, newResource, (int)newResourceSize);
                IntPtr hUpdate = BeginUpdateResource(strResourceLibrary, false);
                if (hUpdate == IntPtr.Zero)
                {
                    throw new Win32Exception();
                }

                // The entry is written with language 0 under type nType and the given name.
                bool result = UpdateResource(hUpdate, nType, strName, 0, newResource, newResourceSize);
                if (result == false)
                {
                    throw new Win32Exception();
                }

                if (EndUpdateResource(hUpdate, false) == false)
                {
                    throw new Win32Exception();
                }
            }
            finally
            {
                System.Runtime.InteropServices.Marshal.FreeHGlobal(newResource);
            }
        }
    }
}
