// Stand-in for the native module OLE API's type library: the API object interface and the login proxies.
using System.Runtime.InteropServices;

namespace Galtarix.Kacui
{
    /// <summary>Every property and method of a module API object, addressed by its setting number.</summary>
    [Guid("4D0CD9FA-FE3C-11D2-80A0-00A0C99205A7")]
    public interface IOleApiBase
    {
        void GetSetting(int nSetting, ref object vIndex, ref object vValue);
        void SetSetting(int nSetting, ref object vIndex, ref object vValue);
    }

    public interface IImportLoginProxy
    {
        object GetLogin();
        void SetLicInstanceID(int lInstanceID);
    }

    [ComImport, Guid("4D0CD9FC-FE3C-11D2-80A0-00A0C99205A7"), CoClass(typeof(ImportLoginProxyClass))]
    public interface ImportLoginProxy : IImportLoginProxy
    {
    }

    public interface IAdminLoginProxy
    {
        object GetLogin();
        object GetAdminApi();
        void SetLicInstanceID(int lInstanceID);
    }

    [ComImport, Guid("4D0CD9FD-FE3C-11D2-80A0-00A0C99205A7"), CoClass(typeof(AdminLoginProxyClass))]
    public interface AdminLoginProxy : IAdminLoginProxy
    {
    }
}
