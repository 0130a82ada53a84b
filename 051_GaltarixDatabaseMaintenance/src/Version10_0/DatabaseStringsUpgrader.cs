/*
 * Runs the stored procedure #procUpgradeDatabaseStrings once through a COM command object. The
 * finally block releases that object, so the COM reference is freed even when creating or
 * executing the command throws.
 */
using System.Runtime.InteropServices;
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance.Version10_0
{
    class DatabaseStringsUpgrader : CustomUpgrader
    {
        protected override void Perform()
        {
            IKdoCommand oCommand = null;
            try
            {
                oCommand = Database.GetNewCommand("#procUpgradeDatabaseStrings", CommandType.adCmdStoredProc);
                oCommand.Execute(false);
            }
            finally
            {
                if (oCommand != null && Marshal.IsComObject(oCommand))
                {
                    Marshal.ReleaseComObject(oCommand);
                    oCommand = null;
                }
            }
        }
    }
}
