/*
 * Holds an XML config file's contents as a string that is loaded once, in the constructor. Reads
 * look up a parent/key element in that string and fall back to the caller's default when it is
 * absent or null. Each update edits the string and then rewrites the whole file from it.
 */
using System;
using System.Xml;
using System.IO;
using Galtarix.RENLETEC.Xml;

namespace Galtarix.ObroVia
{
	internal class ConfigInternalUse : DorvolinConfig
	{
		private string m_strConfigElement;

		private string m_strFilePath = "";

		internal ConfigInternalUse(string strFilePath, string strPassword) : base(strPassword)
		{
			m_strFilePath = strFilePath;

			DataElement deConfigElement = new DataElement();
			deConfigElement.LoadFromFile(strFilePath, ValidationType.None);
			// The file is read only here; every later read and update works on this cached string.
			m_strConfigElement = deConfigElement.GetXmlString(true);
		}

		#region Read Methods		
		protected override string ReadConfigStringValue(string strParent, string strKey, string strDefaultValue)
		{
			string strValue = strDefaultValue;

			DataElement deElem = GetElement(m_strConfigElement, strParent, strKey);

			if (deElem != null && !deElem.IsNull())
			{
				strValue = deElem.ElementText;
			}

			return strValue;
		}
		
		protected override int ReadConfigIntValue(string strParent, string strKey, int nDefaultValue)
		{
			int nValue = nDefaultValue;

			DataElement deElem = GetElement(m_strConfigElement, strParent, strKey);

			if (deElem != null && !deElem.IsNull())
			{
				// Non-numeric element text makes Int32.Parse throw; the default is not returned in
				// that case.
				nValue = Int32.Parse(deElem.ElementText);
			}

			return nValue;
		}

		protected override bool HasChanged()
		{
			// Always returns false, so changes made to the file by others are never reported.
			return false;
		}
		#endregion

		protected override void UpdateConfigValue(string strParent, string strKey, object oValue)
		{			
			oValue = ConvertBooleanToOneOrZero(oValue);

			DataElement deConfigElement = new DataElement();
			deConfigElement.SetXmlString(m_strConfigElement);

			DataElement deChild = CreateChildElement(deConfigElement, strParent, strKey);
			deChild.ElementText = oValue.ToString();

			m_strConfigElement = deConfigElement.GetXmlString(true);

			UpdateConfigFile();
		}
		
		protected override void UpdateConfigFile()
		{
			// Passing false overwrites the file instead of appending, so the file ends up holding
			// exactly the cached string.
			StreamWriter sw = new StreamWriter(m_strFilePath, false);
			sw.Write(m_strConfigElement);
			sw.Flush();
			sw.Close();
			sw = null;
		}
	}
}
