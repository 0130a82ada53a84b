/*
 * Reads the client configuration XML through ACConfig and copies per-profile recognition settings
 * from it into rows of the AbbyyRecogOpt table. Perform runs three conversions in a fixed order.
 * Each conversion builds its own ACConfig, reads the whole XML and looks up one named section, so
 * none relies on state left by another. Config profiles are matched to RecogOpt rows by Name.
 * Updates only reach rows that have a non-zero PublishedBatchDefID or ReadOnly=0. Most failures go
 * to ExceptionLogger instead of being rethrown.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace Galtarix.DatabaseMaintenance.Version10_2
{
	/// <summary>
	/// Moves OCR Recognition client settings from the configuration into the database.
	/// </summary> 
	internal class AbbyyRecogOptDataUpgrader : CustomUpgrader
	{
		/// <summary>
		/// The three conversions are independent. A failure logged inside one does not stop the
		/// next from running.
		/// </summary>
		protected override void Perform()
		{
			ConvertNonNaturalLanguage();

			// DISTRIBUTIONDEV-1166: upgrade the AbbyyRecogOpt table profiles PDFACompliance property as reported in DE16773
			ConvertPDFAComplianceMode();

			// DISTRIBUTIONDEV-1167: upgrade the AbbyyRecogOpt table profiles OneWordPerLine & TextTypeMatrix properties as reported in DE16792
			ConvertOCRAdvancedSettings();
		}

		/// <summary>
		/// Copies each profile's RegExp attribute from the NonNaturalLanguage section into the
		/// RegularExpression column of the matching Type 12 rows. The config is only read here and
		/// is never written back.
		/// </summary>
		protected void ConvertNonNaturalLanguage()
		{
			try
			{
				// Create ACConfig object.
				Galtarix.ACConfiguration.ACConfig oACConfig = new Galtarix.ACConfiguration.ACConfig();
				// Initialize must run before Read. The two empty arguments are passed exactly as
				// the other conversions pass them.
				oACConfig.Initialize("", "");

				// Read complete AC config xml.
				Galtarix.RENLETEC.Xml.DataElement oACConfigRoot = new Galtarix.RENLETEC.Xml.DataElement();
				oACConfigRoot.SetXmlString(oACConfig.Read());

				// Extract NonNaturalLanguage section.
				Galtarix.RENLETEC.Xml.DataElement oNonNaturalLang = oACConfigRoot.FindChildElementByName("NonNaturalLanguage");
				// If the section is missing or empty, nothing is updated and no error is logged.
				if (oNonNaturalLang != null && !oNonNaturalLang.IsNull())
				{
					// Get the profile sequence from internal config.
					IEnumerator enumCetegories = oNonNaturalLang.FindChildElementsByName("Profile");
					// The enumerator yields one DataElement per Profile child. Each item is cast
					// to DataElement when it is read.
					if (enumCetegories != null)
					{
						Galtarix.RENLETEC.Xml.DataElement profile = null;
						string strName = "";
						while (enumCetegories.MoveNext())
						{
							profile = (Galtarix.RENLETEC.Xml.DataElement)enumCetegories.Current;
							// A missing Name attribute defaults to an empty string. A profile that
							// has no name or only whitespace is skipped, because it could not
							// match any RecogOpt row.
							strName = profile.GetStringAttribute("Name", "").Trim();
							if (strName.Length > 0)
							{
								// Only profiles with a non-blank RegExp produce an UPDATE.
								// Profiles with no pattern leave the existing column value
								// unchanged.
								string strRegExp = profile.GetStringAttribute("RegExp", "").Trim();
								if (strRegExp.Length > 0)
								{
									try
									{
										// Both values are trimmed and any single quote is doubled,
										// so each value stays one SQL string literal. For example,
										// a name of O'Neil is written as 'O''Neil'.
										string updateStmt = @"UPDATE AbbyyRecogOpt SET RegularExpression='" + strRegExp.Replace("'", "''") +
											@"' WHERE RecogOptID IN (SELECT RecogOpt.RecogOptID FROM RecogOpt WHERE (RecogOpt.PublishedBatchDefID<>0 OR RecogOpt.ReadOnly=0) AND RecogOpt.Type=12 AND RecogOpt.Name='" + strName.Replace("'", "''") + "')";

										// Each profile's update sits in its own try block. If one
										// profile fails, the failure is logged and the loop moves
										// on to the remaining profiles.
										Database.Execute(updateStmt, false);
										Database.FlushTransactionCache();
									}
									catch (Exception ex)
									{
										ExceptionLogger exceptionLogger = new ExceptionLogger();
										exceptionLogger.WriteLog(ex);
									}
								}
							}
						}
					}
				}
			}
			catch (Exception ex)
			{
				// Catches failures that happen while reading or parsing the configuration itself.
				ExceptionLogger exceptionLogger = new ExceptionLogger();
				exceptionLogger.WriteLog(ex);
			}
		}

		/// <summary>
		/// Copies the PDFAComplianceMode config value into the PDFACompliance column of rows with
		/// Type 13 or 14. It then removes the setting from the config.
		/// </summary>
		protected void ConvertPDFAComplianceMode()
		{
			try
			{
				// Create ACConfig object.
				Galtarix.ACConfiguration.ACConfig oACConfig = new Galtarix.ACConfiguration.ACConfig();
				oACConfig.Initialize("", "");

				// Read complete AC config xml.
				Galtarix.RENLETEC.Xml.DataElement oACConfigRoot = new Galtarix.RENLETEC.Xml.DataElement();
				oACConfigRoot.SetXmlString(oACConfig.Read());

				// Extract PDFAComplianceMode section.
				Galtarix.RENLETEC.Xml.DataElement oNode = oACConfigRoot.FindChildElementByName("PDFAComplianceMode");
				if (oNode != null && !oNode.IsNull())
				{
					// Text that is missing or not numeric falls back to 1. For example, "abc"
					// gives 1 and no update, while "2" gives the update.
					int nMode = 1;
					try { nMode = int.Parse(oNode.ElementText); }
					catch (Exception) { nMode = 1; }
					
					// Only mode 2 is written to the database. Every other value leaves the rows as
					// they are.
					if (2 == nMode)
					{
						string updateStmt = "UPDATE AbbyyRecogOpt SET PDFACompliance=2 WHERE RecogOptID IN (SELECT RecogOpt.RecogOptID FROM RecogOpt WHERE " +
							"(RecogOpt.PublishedBatchDefID<>0 OR RecogOpt.ReadOnly=0) AND RecogOpt.Type IN (13,14))";

						Database.Execute(updateStmt, false);
					}

					// The node is deleted and the config is saved for every parsed value, not only
					// for 2, so this conversion finds nothing to do on a later run. If the UPDATE
					// throws, these two lines are skipped and the node stays in the config.
					oACConfigRoot.DeleteChild(oNode);
					oACConfig.Write(oACConfigRoot.GetXmlString(false));
				}
			}
			catch (Exception ex)
			{
				ExceptionLogger exceptionLogger = new ExceptionLogger();
				exceptionLogger.WriteLog(ex);
			}
		}

		/// <summary>
		/// Copies the OneWordPerLine and TextTypeMatrix flags from the OCRAdvancedSettings section
		/// onto Type 12 rows. It sets OneWordPerLine=1 and TextType=9, with at most one UPDATE per
		/// flag.
		/// </summary>
		protected void ConvertOCRAdvancedSettings()
		{
			string strProfilesForUpdatingOneWordPerLine = "";
			string strProfilesForUpdatingTextTypeMatrix = "";
			// Exceptions thrown while reading the config are not caught in this method. They pass
			// to the caller of ConvertOCRAdvancedSettings.
			ReadOCRAdvancedSettings(ref strProfilesForUpdatingOneWordPerLine, ref strProfilesForUpdatingTextTypeMatrix);

			// An empty list means no profile had the flag set. Running the UPDATE with an empty IN
			// () list is avoided.
			if (strProfilesForUpdatingOneWordPerLine.Length > 0)
			{
				try
				{
					string updateStmt = @"UPDATE AbbyyRecogOpt SET AbbyyRecogOpt.OneWordPerLine=1 WHERE AbbyyRecogOpt.RecogOptID IN 
								(SELECT RecogOpt.RecogOptID FROM RecogOpt WHERE RecogOpt.Type=12 AND (RecogOpt.PublishedBatchDefID<>0 OR RecogOpt.ReadOnly=0) 
								AND RecogOpt.Name IN (" + strProfilesForUpdatingOneWordPerLine + "))";

					Database.Execute(updateStmt, false);
					Database.FlushTransactionCache();
				}
				catch (Exception ex)
				{
					ExceptionLogger exceptionLogger = new ExceptionLogger();
					exceptionLogger.WriteLog(ex);
				}
			}

			// This is checked on its own, so either flag can be applied without the other.
			if (strProfilesForUpdatingTextTypeMatrix.Length > 0)
			{
				try
				{
					string updateStmt = @"UPDATE AbbyyRecogOpt SET AbbyyRecogOpt.TextType=9 WHERE AbbyyRecogOpt.RecogOptID IN 
								(SELECT RecogOpt.RecogOptID FROM RecogOpt WHERE RecogOpt.Type=12 AND (RecogOpt.PublishedBatchDefID<>0 OR RecogOpt.ReadOnly=0) 
								AND RecogOpt.Name IN (" + strProfilesForUpdatingTextTypeMatrix + "))";

					Database.Execute(updateStmt, false);
					Database.FlushTransactionCache();
				}
				catch (Exception ex)
				{
					ExceptionLogger exceptionLogger = new ExceptionLogger();
					exceptionLogger.WriteLog(ex);
				}
			}
		}

		/// <summary>
		/// Fills both out parameters with comma-separated lists of quoted profile names that can go
		/// straight into an SQL IN clause. For example, profiles A and O'Neil with
		/// OneWordPerLine="1" give 'A','O''Neil'.
		/// </summary>
		private void ReadOCRAdvancedSettings(ref string strProfilesForUpdatingOneWordPerLine, ref string strProfilesForUpdatingTextTypeMatrix)
		{
			// Both are reset first, so the caller always gets an empty string when the section,
			// its profiles or the set flags are missing.
			strProfilesForUpdatingOneWordPerLine = "";
			strProfilesForUpdatingTextTypeMatrix = "";

			// Create ACConfig object.
			Galtarix.ACConfiguration.ACConfig oACConfig = new Galtarix.ACConfiguration.ACConfig();
			oACConfig.Initialize("", "");

			// Read complete AC config xml.
			Galtarix.RENLETEC.Xml.DataElement oACConfigRoot = new Galtarix.RENLETEC.Xml.DataElement();
			oACConfigRoot.SetXmlString(oACConfig.Read());

			// Extract OCRAdvancedSettings section.
			Galtarix.RENLETEC.Xml.DataElement oOCRAdvancedSetings = oACConfigRoot.FindChildElementByName("OCRAdvancedSettings");
			if (oOCRAdvancedSetings != null && !oOCRAdvancedSetings.IsNull())
			{
				// Get the profile sequence from internal config.
				IEnumerator enumCetegories = oOCRAdvancedSetings.FindChildElementsByName("Profile");
				if (enumCetegories != null)
				{
					List<string> arrOneWordPerLine = new List<string>();
					List<string> arrTextTypeMatrix = new List<string>();
					while (enumCetegories.MoveNext())
					{
						Galtarix.RENLETEC.Xml.DataElement profile = (Galtarix.RENLETEC.Xml.DataElement)enumCetegories.Current;
						string strName = profile.GetStringAttribute("Name", "").Trim();
						string strOneWorPerLine = profile.GetStringAttribute("OneWordPerLine", "").Trim();
						string strTextTypeMatrix = profile.GetStringAttribute("TextTypeMatrix", "").Trim();
						// Only the exact text "1" after trimming counts as set. Values such as
						// "true" or "01" are ignored.
						if (strOneWorPerLine.Length > 0 && strOneWorPerLine.CompareTo("1") == 0)
						{
							// The name is not checked for being blank here. A profile with no Name
							// adds the literal '' to the list.
							arrOneWordPerLine.Add("'" + strName.Replace("'", "''") + "'");
						}

						if (strTextTypeMatrix.Length > 0 && strTextTypeMatrix.CompareTo("1") == 0)
						{
							arrTextTypeMatrix.Add("'" + strName.Replace("'", "''") + "'");
						}
					}

					if (arrOneWordPerLine.Count > 0)
					{
						// The list is only joined when it has entries, so an empty list leaves the
						// empty string that the caller tests for.
						strProfilesForUpdatingOneWordPerLine = string.Join(",", arrOneWordPerLine);
					}

					if (arrTextTypeMatrix.Count > 0)
					{
						strProfilesForUpdatingTextTypeMatrix = string.Join(",", arrTextTypeMatrix);
					}
				}
			}
		}
	}
}
