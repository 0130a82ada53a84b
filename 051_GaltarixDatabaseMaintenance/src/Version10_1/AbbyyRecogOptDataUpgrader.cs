/*
 * Carries two settings from the AC configuration XML into the AbbyyRecogOpt table, touching rows
 * whose RecogOpt entry has ReadOnly=0. Perform first maps the single-column recognition switch and
 * its per-profile exceptions onto TextBlockEnabled. It then maps the PDF compression option onto
 * CompressionFormat. Each step reads the configuration afresh through ReadACConfigAsDataElement,
 * and each catches and logs its own exceptions without rethrowing, so a failure in one does not
 * stop the other.
 */
using Galtarix.RENLETEC.Xml;
using Galtarix.IKdoLib;
using System;
using System.Collections.Generic;

namespace Galtarix.DatabaseMaintenance.Version10_1
{
    class AbbyyRecogOptDataUpgrader:CustomUpgrader
    {
        protected override void Perform()
        {
            ConvertSingleColumnConfigs();
            ConvertPdfOptionsConfig();
        }

        protected void ConvertSingleColumnConfigs()
        {
            try
            {
                DataElement deAC = ReadACConfigAsDataElement();

                List<string> sAllNames = new List<string>();
                // Holds the global Enable flag; profiles whose own Enable flag differs from it are
                // the exceptions collected in sAllNames.
                bool bIsFirst = false;

                DataElement deSingle = deAC.FindChildElementByName("SingleColumnRecognition");
                if ((deSingle != null) && !deSingle.IsNull())
                {
                    bIsFirst = deSingle.GetStringAttribute("Enable", "0").Trim() == "1";

                    System.Collections.IEnumerator enumerator = deSingle.FindChildElementsByName("Profile");
                    if (enumerator != null)
                    {
                        DataElement profile = null;
                        string sName = "";
                        while (enumerator.MoveNext())
                        {
                            profile = ((DataElement)enumerator.Current);
                            sName = profile.GetStringAttribute("Name", "").Trim();
                            // Example: global Enable="1" with profile A (Enable 1) and profile B
                            // (Enable 0) collects only B; profiles with an empty or blank name are
                            // skipped.
                            if (sName.Length > 0 && (profile.GetStringAttribute("Enable", "0").Trim() == "1") != bIsFirst)
                            {
                                string sValue = "";
                                // Doubles every single quote so the name forms a valid SQL string
                                // literal, e.g. A'B becomes 'A''B'.
                                for (int i = 0; i < sName.Length; i++)
                                {
                                    sValue += sName[i];
                                    if (sName[i] == '\'')
                                    {
                                        sValue += "'";
                                    }
                                }
                                sAllNames.Add("'" + sValue + "'");
                            }
                        }
                    }
                }

                // The blanket update runs before the exception update so that the listed profiles
                // override it; when the global flag is off, no blanket update runs and only the
                // listed profiles are set to 1.
                if (bIsFirst)
                {
                    Database.Execute("UPDATE AbbyyRecogOpt SET TextBlockEnabled=1 WHERE RecogOptID IN (SELECT RecogOpt.RecogOptID FROM RecogOpt WHERE RecogOpt.ReadOnly=0)", false);
                }

                string sConfigNames = string.Join(",", sAllNames);
                if (!string.IsNullOrEmpty(sConfigNames))
                {
                    string sql = "UPDATE AbbyyRecogOpt SET TextBlockEnabled=" + (bIsFirst ? "0" : "1") + " WHERE RecogOptID IN (SELECT RecogOpt.RecogOptID FROM RecogOpt WHERE RecogOpt.ReadOnly=0 AND RecogOpt.Name IN (" + sConfigNames + "))";
                    Database.Execute(sql, false);
                }
            }
            catch (System.Exception exception)
            {
                new ExceptionLogger().WriteLog(exception);
            }
        }

        private void ConvertPdfOptionsConfig()
        {
            try
            {
                DataElement deAC = this.ReadACConfigAsDataElement();

                string sKC8Compress = "";
                DataElement deSingle = deAC.FindChildElementByName("PdfOptions");
                if ((deSingle != null) && !deSingle.IsNull())
                {
                    sKC8Compress = deSingle.GetStringAttribute("UseKC8Compression");
                    sKC8Compress = sKC8Compress.Trim();
                }

                // Only an exact "0" after trimming triggers the update; a missing or null
                // PdfOptions element leaves the value empty and changes nothing.
                if (sKC8Compress == "0")
                {
                    Database.Execute("UPDATE AbbyyRecogOpt SET CompressionFormat=1 WHERE RecogOptID IN (SELECT RecogOpt.RecogOptID FROM RecogOpt WHERE RecogOpt.ReadOnly=0)", false);
                }
            }
            catch (System.Exception exception)
            {
                new ExceptionLogger().WriteLog(exception);
            }
        }

        /// <summary>
        /// Builds a new configuration reader on each call and loads the text it returns as XML into
        /// a new DataElement.
        /// </summary>
        private DataElement ReadACConfigAsDataElement()
        {
            Galtarix.ACConfiguration.ACConfig ac = new Galtarix.ACConfiguration.ACConfig();
            ac.Initialize("", "");

            DataElement de = new DataElement();
            de.SetXmlString(ac.Read());

            return de;
        }
     }
}
