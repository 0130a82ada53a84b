/*
 * Unless the database holds statistics only, calls the database's recognition-option defaults
 * insert. Any exception is written to the log and not rethrown.
 */
using System;
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance.Version11_1
{
    class RecogOptUpgrader : CustomUpgrader
    {
        protected override void Perform()
        {
            try
            {
                if (!Database.IsStatsDatabaseOnly)
                {
                    Database.InsertOmniPageRecogOptDefaults();
                }
            }
            catch ( Exception exObj )
            {
                new ExceptionLogger().WriteLog(exObj);
            }
        }
    }
}
