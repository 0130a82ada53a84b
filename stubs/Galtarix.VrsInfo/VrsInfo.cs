// Stand-in for the scanner driver layer's profile information objects: the scanner software is not installed on this
// machine, so creating either object fails as an unregistered COM class does.
using System.Runtime.InteropServices;

namespace Galtarix.VrsInfo
{
    public delegate void ProfileModifiedEventHandler(ref sbyte svProfilePath);

    public class VRSInfoClass
    {
        public VRSInfoClass()
        {
            throw NotInstalled();
        }

        public void GetFullProfilePath(ref string strPath) => throw NotInstalled();
        public void SetFullProfilePath(string strPath) => throw NotInstalled();
        public void GetProfileFolder(ref string strFolder) => throw NotInstalled();
        public void GetDefaultProfile(ref string strName) => throw NotInstalled();
        public void SetDefaultProfile(string strName) => throw NotInstalled();
        public void SaveVRSProfile(string strPath) => throw NotInstalled();

        internal static COMException NotInstalled() =>
            new COMException("The scanner profile component is not installed.", unchecked((int)0x80040154));
    }

    /// <summary>Tells its client when the scanner driver layer changed the active profile.</summary>
    public class ProfNotifyClass
    {
        public ProfNotifyClass()
        {
            throw VRSInfoClass.NotInstalled();
        }

        public event ProfileModifiedEventHandler ProfileModified;

    }
}
