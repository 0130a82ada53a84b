using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Text;

namespace KCWebDeploy
{
    /// <summary>
    /// Reads and rewrites one string resource inside a PE file, stored as UTF-16 with no
    /// terminator.
    /// </summary>
    internal class ResourceEditor
    {
        #region LOAD LIBRARY
        [DllImport("kernel32", SetLastError = true)]
        private static extern IntPtr LoadLibrary(string lpFileName);
        #endregion

        [DllImport("kernel32.dll", SetLastError = true)]
        private static extern bool FreeLibrary(IntPtr hModule);

        #region UPDATE RESOURCE
        [DllImport(@"Kernel32.dll", SetLastError = true)]
        private static extern uint SizeofResource(IntPtr hModule, IntPtr hResource);

        [DllImport(@"Kernel32.dll", SetLastError = true)]
        private static extern IntPtr LoadResource(IntPtr hModule, IntPtr hResource);

        [DllImport(@"Kernel32.dll")]
        private static extern IntPtr LockResource(IntPtr hGlobal);

        [DllImport("kernel32.dll", SetLastError = true)]
        private static extern IntPtr FindResource(IntPtr hModule, string lpName, int lpType);

        [DllImport("kernel32.dll", SetLastError = true)]
        static extern IntPtr BeginUpdateResource(string pFileName, [MarshalAs(UnmanagedType.Bool)]bool bDeleteExistingResources);

        [DllImport("kernel32.dll", SetLastError = true)]
        static extern bool UpdateResource(IntPtr hUpdate, int lpType, string lpName, ushort wLanguage, IntPtr lpData, uint cbData);

        [DllImport("kernel32.dll", SetLastError = true)]
        static extern bool EndUpdateResource(IntPtr hUpdate, bool fDiscard);
        #endregion

        /// <summary>
        /// nType 41 is passed as an integer resource type, while strName is a string name.
        /// </summary>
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

                // The data is copied out before FreeLibrary, since the locked pointer is invalid
                // once the module is unloaded.
                dwSize = SizeofResource(h, ptrRes);
                b = new byte[dwSize];
                System.Runtime.InteropServices.Marshal.Copy(ptrData, b, 0, (int)dwSize);
            }
            finally
            {
                FreeLibrary(h);
            }

            UnicodeEncoding decoding = new UnicodeEncoding();
            // Decoding uses the whole byte count; any trailing null stored in the resource would
            // stay in the string.
            return decoding.GetString(b);
        }

        public static void UpdateResource(string strResourceLibrary, string strName, int nType, string strValue)
        {
            /* Encode the new value as UTF-16 */
            UnicodeEncoding encoding = new UnicodeEncoding();
            byte[] newValue = encoding.GetBytes(strValue);

            uint newResourceSize = (uint)newValue.Length;
            // The new bytes are copied into unmanaged memory that is freed in finally on every
            // path.
            IntPtr newResource = System.Runtime.InteropServices.Marshal.AllocHGlobal((int)newResourceSize);

            try
            {
                System.Runtime.InteropServices.Marshal.Copy(newValue, 0, newResource, (int)newResourceSize);
                // False keeps all other resources; only this name and type are replaced.
                IntPtr hUpdate = BeginUpdateResource(strResourceLibrary, false);
                if (hUpdate == IntPtr.Zero)
                {
                    throw new Win32Exception();
                }

                // Language 0 is neutral; a resource stored under another language would sit beside
                // this one rather than be replaced.
                bool result = UpdateResource(hUpdate, nType, strName, 0, newResource, newResourceSize);
                if (result == false)
                {
                    throw new Win32Exception();
                }

                // The file is written only here; an earlier exception leaves the update handle
                // open and the file unchanged.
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
