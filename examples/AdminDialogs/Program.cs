// Example host of the Administration dialogs: creates their COM class by its ProgId, as Administration does, hands in an admin session and opens one dialog.
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using Galtarix.AbsDB;
using Galtarix.AdminDialogs;

static class Program
{
    [STAThread]
    static int Main(string[] args)
    {
        // Without a command, or with import but no file, prints usage and exits with 2.
        if (args.Length == 0 || (args[0] == "import" && args.Length < 2))
        {
            Console.Error.WriteLine("usage: AdminDialogsExample export | import <file.cab> | field");
            return 2;
        }
        // Created by reflection from the ProgId rather than by COM activation, so the DLL holding
        // the class must sit in the program's folder.
        IAdminDialogCom oDialogs = (IAdminDialogCom)Create("Galtarix.AdminDialogs.AdminDialogCom");
        AbsAdminSession oSession = new AbsAdminSession();
        int[] nIDs;
        string[] strNames, strOldNames, strUsers, strGroups;
        int nCount, nResult;
        switch (args[0])
        {
            case "export":
                nResult = oDialogs.ShowBatchExportDialog(oSession, out nIDs, out strNames, out nCount);
                Console.WriteLine("ShowBatchExportDialog: {0}; {1} batch class(es): {2}", nResult, nCount, string.Join(", ", strNames));
                // Any result other than 1 is passed as true; the returned string is printed as the
                // cab file.
                oDialogs.CloseExportDialog(nResult != 1, out strUsers, out strGroups, out string strCab);
                Console.WriteLine("CloseExportDialog: {0}", strCab);
                return 0;
            case "import":
                nResult = oDialogs.ShowBatchImportDialog(args[1], oSession, out nIDs, out strOldNames, out nCount, out bool bCatalogUpdated, out strNames, out strUsers, out strGroups);
                Console.WriteLine("ShowBatchImportDialog: {0}; {1} batch class(es): {2} (IDs {3}); catalog updated: {4}", nResult, nCount, string.Join(", ", strOldNames), string.Join(", ", nIDs), bCatalogUpdated);
                return 0;
            case "field":
                AbsFieldDef oField = oDialogs.ShowExternalFieldDialog(oSession);
                Console.WriteLine(oField == null ? "ShowExternalFieldDialog: none" : "ShowExternalFieldDialog: " + oField.Name + " (" + oField.Assembly + ")");
                return 0;
        }
        // Reached for any command other than the three, such as "list": exits with 2 like the
        // usage case, but prints nothing.
        return 2;
    }

    /// <summary>Creates the class whose ProgId attribute names strProgId, from the assemblies in the program's folder.</summary>
    static object Create(string strProgId)
    {
        // Every DLL in the base folder is loaded in turn with LoadFrom, and the search stops at
        // the first type whose ProgId matches.
        foreach (string strDll in Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll"))
        {
            Type[] types;
            try
            {
                types = Assembly.LoadFrom(strDll).GetTypes();
            }
            catch (Exception ex) when (ex is BadImageFormatException || ex is ReflectionTypeLoadException || ex is FileLoadException)
            {
                // Files that are not .NET assemblies, cannot be loaded, or whose types cannot all
                // be loaded are skipped rather than ending the search.
                continue;
            }
            // Only attributes declared on the type itself count, and the value is compared with
            // OrdinalIgnoreCase, so a lower-case ProgId matches too.
            Type type = types.FirstOrDefault(t => t.GetCustomAttributes(typeof(ProgIdAttribute), false).Cast<ProgIdAttribute>().Any(a => string.Equals(a.Value, strProgId, StringComparison.OrdinalIgnoreCase)));
            if (type != null)
                return Activator.CreateInstance(type);
        }
        // Thrown when no DLL in the folder has a type with the ProgId; Main does not catch it.
        throw new COMException("Cannot create '" + strProgId + "'.");
    }
}
