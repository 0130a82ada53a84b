/*
 * Adds the PDF text-under-image profile through the database object. Any exception goes to
 * ExceptionLogger.WriteLog and is not rethrown, so the upgrade continues without it.
 */
using System;
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance.Version10_1
{
    class RecogOptDataUpgrader : CustomUpgrader
    {
        protected override void Perform()
        {
            InsertRecogProfile();
        }        

        protected void InsertRecogProfile()
        {
            try
            {
                ((IKdoDatabase)Database).InsertPDFTextUnderImageProfile();
            }
            catch (Exception ex)
            {
                ExceptionLogger eLogger = new ExceptionLogger();
                eLogger.WriteLog(ex);
            }
        }
    }
}
