/*
 * Sets KGlobal.EnableAdminAudit from the UserTracking element of the configuration XML read
 * through ACConfig. The flag defaults to enabled. It is turned off only when the EnableAdminAudit
 * attribute is present and, once trimmed, equals "0". When the ACIServer element has a RemoteSite
 * attribute that reads as 0, the method returns without touching the database. Errors are logged
 * and swallowed.
 */
using System;
using Galtarix.ACConfiguration;
using Galtarix.RENLETEC.Xml;

namespace Galtarix.DatabaseMaintenance.Version11_2
{
    class EnableAdminAuditUpgrader : CustomUpgrader
    {
        protected override void Perform()
        {
            //update EnableAdminAudit flag according to the setting in config.xml file.
            UpgradeKGlobalEnableAdminAudit();
        }

        private void UpgradeKGlobalEnableAdminAudit()
        {
            try
            {
                ACConfig oACConfig = new ACConfig();
                bool enableAdminAudit = true;

                // Check the use tracking element
                oACConfig.Initialize("", "");
                DataElement oConfigXML = new DataElement();
                oConfigXML.SetXmlString(oACConfig.Read());
                DataElement oServerElem = oConfigXML.FindChildElementByName("ACIServer");
                // A missing ACIServer element, a missing RemoteSite attribute or a non-zero
                // RemoteSite all fall through to the UserTracking check.
                if (oServerElem != null && !oServerElem.IsNull() &&
                    oServerElem.AttributeExists("RemoteSite") && oServerElem.GetLongAttribute("RemoteSite", 0) == 0)
                {
                    //Keep using the default value.
                    return;
                }

                //find the element corresponding to the EnableAdminAudit flag setting
                DataElement userTrackingElement = oConfigXML.FindChildElementByName("UserTracking");
                if (userTrackingElement != null && !userTrackingElement.IsNull())
                {
                    if (userTrackingElement.AttributeExists("EnableAdminAudit"))
                    {
                        string strEnableAdminAudit = userTrackingElement.GetStringAttribute("EnableAdminAudit", "1");
                        // Example: " 0 " trims to "0" and disables auditing; "1", "false" or an
                        // empty string leave it enabled.
                        enableAdminAudit = (String.Compare("0", strEnableAdminAudit.Trim()) != 0);
                    }
                }

                if (enableAdminAudit)
                    Database.Execute("UPDATE KGlobal SET EnableAdminAudit=1", false);
                else
                    Database.Execute("UPDATE KGlobal SET EnableAdminAudit=0", false);
                Database.FlushTransactionCache();
            }
            catch (Exception exObj)
            {
                new ExceptionLogger().WriteLog(exObj);
            }
        }
    }
}
