using System;
using System.Globalization;
using System.Reflection;
using System.Resources;
using System.Runtime.Serialization;
using System.Runtime.InteropServices;
using System.Text;
using Galtarix.RENLETEC.Configuration;
using System.IO;

namespace Galtarix.RENLETEC.Error
{
	///<summary>The base exception for all Ascent exceptions</summary>
	[Serializable]
    [CLSCompliant(true)]
    public class DorvolinException : System.Exception, ISerializable
	{
		protected string m_strModuleID = "";
		protected internal int m_nError;
		protected internal int m_nLineNumber;
		protected internal object[] m_oaMessageArguments;
		
        /// <summary>
        /// The copy keeps the unformatted message, so the module prefix is not added twice when
        /// Message is formatted.
        /// </summary>
        public DorvolinException(DorvolinException oDorvolinExc)
			: this(oDorvolinExc.MessageUnformatted, null, oDorvolinExc)
		{}
		public DorvolinException(string strMessage, object[] oArgArray, DorvolinException oDorvolinExc)
            : this(oDorvolinExc.ModuleID, oDorvolinExc.Error, strMessage, oArgArray, oDorvolinExc)
		{}
		public DorvolinException(string strModuleID, int nError, string strMessage, 
											object[] oArgArray, System.Exception oExc)
            : base(strMessage, oExc)
		{
			m_strModuleID = strModuleID;
			m_nError = nError;
			m_oaMessageArguments = oArgArray;
		}
        public DorvolinException(string strModuleID, object oSource, int nError,
            string strMessage, object[] oArgArray, Exception oExc)
            : base(strMessage, oExc)
        {
            m_strModuleID = strModuleID;
            m_nError = nError;
            m_oaMessageArguments = oArgArray;
        }
		public DorvolinException(string strModuleID, int nError, string strMessage)
            : this(strModuleID, null, nError, strMessage, null){}
		public DorvolinException(string strModuleID, Object oSource, int nError, string strMessage)
            : this(strModuleID, oSource, nError, strMessage, null) {}
		public DorvolinException(string strModuleID, int nError, string strMessage, object[] oArgArray)
            : this(strModuleID, null, nError, strMessage, oArgArray) {}
        /// <summary>
        /// This overload sets no inner exception. oSource only sets Source to the type name.
        /// </summary>
        public DorvolinException(string strModuleID, object oSource, int nError, string strMessage, object[] oArgArray)
            : base(strMessage)
        {
            if (oSource != null)
            {
                this.Source = oSource.GetType().FullName;
            }
            m_strModuleID = strModuleID;
            m_nError = nError;
            m_oaMessageArguments = oArgArray;
        }
        public DorvolinException(string strModuleID, DorvolinException oExc)
            : base(oExc.MessageUnformatted, oExc)
        {
            m_strModuleID = strModuleID;
            m_nError = oExc.Error;
            m_oaMessageArguments = oExc.MessageArguments;
        }
		/// <summary>
		/// COM errors keep their HRESULT. Any other exception takes this exception's own HResult,
		/// not the one from oExc.
		/// </summary>
		public DorvolinException(string strModuleID, System.Exception oExc)
            : base(oExc.Message, oExc)
		{
			m_strModuleID = strModuleID;
			// The initial work was to use the COM error code for generic .Net exceptions thrown into the Galtarix Map Engine
			// The following code will allow us to use Galtarix Map Engine errors from the framework. Using the framework within a server will now produce
			// errors expected by the caller
			if (oExc is System.Runtime.InteropServices.COMException)
				m_nError = ((System.Runtime.InteropServices.COMException)oExc).ErrorCode;
			else
				m_nError = this.HResult;
			m_oaMessageArguments = null;
		}
		protected DorvolinException(SerializationInfo oInfo, StreamingContext oContext)
            : base(oInfo, oContext)
		{
			m_strModuleID = oInfo.GetString("m_strModuleID");
			m_nError = oInfo.GetInt32("m_nError");
			m_nLineNumber = oInfo.GetInt32("m_nLineNumber");
			// The field names here must match GetObjectData, or deserialization throws.
			m_oaMessageArguments = (object[])oInfo.GetValue("m_oaMessageArguments", new object[0].GetType());
		}
        public override void GetObjectData(SerializationInfo oInfo, StreamingContext oContext)
		{
			base.GetObjectData(oInfo,oContext);
			oInfo.AddValue("m_strModuleID", m_strModuleID);
			oInfo.AddValue("m_nError", m_nError);
			oInfo.AddValue("m_nLineNumber", m_nLineNumber);
			oInfo.AddValue("m_oaMessageArguments", m_oaMessageArguments, new object[0].GetType());
		}
		public int Error { get { return m_nError; } }
		public String ModuleID { get { return m_strModuleID; } }

		public String MessageUnformatted { get { return base.Message; } }
		/// <summary>
		/// For example, error 5 with message "X" gives "[5] X".
		/// </summary>
		public String MessageWithNumber { get { return "[" + Error + "] " + Message; } }
		
        public object[] MessageArguments { get { return m_oaMessageArguments; } }

		///<summary>TargetSite is null if an InnerException is set, so we provided a helper to get either TargetSite or InnerException.TargetSite</summary>
		public virtual MethodBase TargetSiteInternal
		{
			get
			{
				MethodBase targetSite = TargetSite;

				if ((null == targetSite) && (null != InnerException))
				{
					targetSite = InnerException.TargetSite;
				}

				return targetSite;
			}
		}

		///<summary>Override the default Message property to append language neutral data</summary>
		public override String Message
		{
			get
			{
				if (m_oaMessageArguments == null)
					return GetModuleID() + base.Message;
				else
					return new StringBuilder().AppendFormat(GetModuleID() + base.Message, m_oaMessageArguments).ToString();
			}
		}

		///<summary>Override the base to contain stacktrace from inner exceptions</summary>
		public override String StackTrace
		{
			get
			{
				string ret = base.StackTrace;
				
				// An exception that was never thrown has no trace of its own, so the inner one is
				// shown instead.
				if (ret == null || ret.Length <= 0)
				{
					if (InnerException != null)
					{
						ret = InnerException.StackTrace;
					}
				}

				return ret;
			}
		}

		///<summary>Override to display source of inner exceptions when this doesn't have a value</summary>
		public override String Source
		{
			get
			{
				String ret = base.Source;

				if (ret == null || ret.Length <= 0)
				{
					if (InnerException != null)
					{
						ret = InnerException.Source;
					}
				}

				return ret;
			}
		}

		/// <summary>Throw the specified exception as a COM exception, using the specified module ID</summary>
		public static void RethrowAsCOMException(System.Exception oException, string strModuleID)
		{
			String newMessage = "";
			int nErrorCode = 0;
			
            // Only prepend moduleID into the exception's message
            // if strModuleID is non-null.
            if (null != strModuleID)
                newMessage = strModuleID + "  ";

			if (oException is System.Runtime.InteropServices.COMException)
			{
				nErrorCode = ((System.Runtime.InteropServices.COMException)oException).ErrorCode;
			}
			else if (oException is DorvolinException)
			{
				if (((DorvolinException)oException).ModuleID != null)
				{
					newMessage = newMessage + ((DorvolinException)oException).ModuleID + "  ";
				}
				// The error number is ORed into the low bits under 0x800A0000. For example, Error
				// 5 becomes 0x800A0005.
				nErrorCode = unchecked((int)0x800A0000) | ((DorvolinException)oException).Error;
			}
			else
			{
				// 0x800A0001 is used for any exception that is neither COM nor DorvolinException.
				nErrorCode = unchecked((int)0x800A0001);
			}
			if (null != oException.Message)
			{
				newMessage = newMessage + oException.Message;
			}
			if (null != oException.Source)
			{
				newMessage = newMessage + " " + oException.Source;
			}
			throw new System.Runtime.InteropServices.COMException(newMessage, nErrorCode);
		}

		///<summary>The Module Id is described as the assembly name followed by the class name. Within a .Net context, we can consider the Module ID as the Qualified TopLevelType Name.</summary>
		protected String GetModuleID()
		{
			// The ": " separator is added only when there is a module ID, so an empty ID adds no
			// prefix.
			if (!string.IsNullOrEmpty(m_strModuleID))
				return m_strModuleID + ": ";
			else
				return "";
		}
	}

#region DorvolinResourceManager
	///<summary>Overrides the base localization mechanism to allow for Ascent resource ID lookup macros. Each resource ID can be bound to a window or method in our native and map code</summary>
    [CLSCompliant(true)]
    public class DorvolinResourceManager : System.Resources.ResourceManager
	{
		/// <summary>Initialize from the current assembly</summary>
		/// <param name="strResFileName">Name of the resource file to construct from</param>
		public DorvolinResourceManager(string strResFileName)
            : base(strResFileName, Assembly.GetCallingAssembly())
		{
		}
		/// <summary>Construct a resource manager given a object type.
		/// For example:
		///DorvolinResourceManager oRes = new DorvolinResourceManager(typeof<ClassName>);
		///This would find a string table named ClassName.resources in the current assembly.
		///</summary>
		/// <param name="oType">The type which exists in the current assembly</param>
		public DorvolinResourceManager(Type oType)
            : base(GetResourceName(oType, oType.Name), Assembly.GetCallingAssembly())
		{
		}

		/// <summary>Construct a resource manager given a object type and resource name
		/// For example:
		/// DorvolinResourceManager oRes = new DorvolinResourceManager(typeof<ClassName>, "ResName");
		/// This would find a string table named ResName.resources in the same assembly as the specified type.
		/// </summary>
		/// <param name="oType">The type which exists in the current assembly</param>
		/// <param name="strResourceName">The name of the string table which exists in the current assembly</param>
		public DorvolinResourceManager(Type oType, String strResourceName)
            : base(GetResourceName(oType, strResourceName), Assembly.GetCallingAssembly())
		{
		}

		/// <summary>Construct from the named string table in the given assembly</summary>
		protected DorvolinResourceManager(string strResFileName, Assembly oAssembly)
            : base(strResFileName, oAssembly)
		{
		}
		
		/// <summary>Get a string resource in the default culture</summary>
		/// <param name="nResId">A resource ID</param>
		/// <returns>The string value for the resource</returns>
		public String GetString(int nResId)
		{
			try
			{
                // This calls the string overload, which already replaces product tokens, so the
                // replacement runs twice here.
                return ReplaceProductTokens(this.GetString(GetStringId(nResId)));
			}
			catch (System.Resources.MissingManifestResourceException MMRE)
			{
				// A missing resource gives a diagnostic string instead of throwing. Other
				// exceptions still pass through.
				return "Missing resource ID " + nResId + " from " + base.GetType().FullName + "\n" + MMRE.Message;
			}
		}
		

		/// <summary>Get a string resource in the given specific culture</summary>
		/// <param name="nResId">A resource ID</param>
		/// <param name="oCulture">A culture</param>
		/// <returns>The string value for the resource</returns>
		public String GetString(int nResId, CultureInfo oCulture)
		{
			try
			{
                return ReplaceProductTokens(base.GetString(GetStringId(nResId), oCulture));
			}
			catch (System.Resources.MissingManifestResourceException MMRE)
			{
				return "Missing resource ID " + nResId + " from " + base.GetType().FullName + "\n" + MMRE.Message;
			}
		}

		/// <summary>Get a (named) string resource in the default culture</summary>
		/// <param name="name">A resource name</param>
		/// <returns>The string value for the resource</returns>
		public override string  GetString(string name)
		{
            return ReplaceProductTokens(base.GetString(name));
		}

        /// <summary>
        /// Call this function when embedding a product name into a string.
        /// 
        /// WARNING:  ***** DO NOT REMOVE ANY HARD CODED REFERENCES TO *** Galtarix Capture *** ***
        /// </summary>
        /// <param name="origText">At text that might contain key replacement values</param>
        /// <returns>If there are values in the text for replacement it returns a processed string, otherwise, it returns the original string</returns>
        public static string ReplaceProductTokens(string origText)
        {
            // Null or empty text comes back as is.
            if (string.IsNullOrEmpty(origText))
                return origText;

            //set up the backup(old) values
            string strProductName = "Galtarix Capture";
            string strProductAbbreviation = "KC";
            string strProductShort = "Galtarix";
            string strProductPrefix = "Galtarix";

            // If the OEM assembly is present, it is loaded on every call and supplies all four
            // product values.
            string sOEMPath = AscentInfo.ExePath + @"\Galtarix.OEM.dll";
            if (File.Exists(sOEMPath))
            {
                Assembly OEMasm = Assembly.LoadFrom(sOEMPath);
                ResourceManager oemResMgr = new System.Resources.ResourceManager("OEM.Resources", OEMasm);
                strProductName = oemResMgr.GetString("ProductName");
                strProductAbbreviation = oemResMgr.GetString("ProductAbbreviation");
                strProductShort = oemResMgr.GetString("ProductShort");
                strProductPrefix = oemResMgr.GetString("ProductPrefix");
            }

            // The Replace calls run only when the text contains a brace.
            if(!string.IsNullOrEmpty(origText) && origText.IndexOf("{") >= 0)
            {
                origText = origText.Replace("{ProductName}", strProductName);
                origText = origText.Replace("{ProductAbbreviation}", strProductAbbreviation);
                origText = origText.Replace("{ProductShort}", strProductShort);
                origText = origText.Replace("{ProductPrefix}", strProductPrefix);
            }

            return origText;
        }



        /// <summary>
        /// Gets the ID name for a string resource.
        /// </summary>
        /// <param name="nResId">A resource ID</param>
        /// <returns>The full string id name for the resource</returns>
        protected static string GetStringId(int nResId)
        {
            // For example, 123 becomes "IDS_123".
            return cm_strIDS + nResId;
        }

        ///<summary>Return an equivalent integer key from the specified id string</summary>
        /// <param name="strStringID">a key value to get an interger out of</param>
        protected internal static int GetKeyValue(string strStringID)
        {
            // The input must start with "IDS_" followed by a valid integer, or this throws.
            string strIntPart = strStringID.Substring(cm_strIDS.Length);

            return int.Parse(strIntPart);
        }

		///<summary>Construct an object array from the given string parameter</summary>
		public static object[] GetObjArray(string strParam0)
		{
			return new object[] {strParam0};
		}

		///<summary>Construct an object array from the given parameters</summary>
		public static object[] GetObjArray(string strParam0, string strParam1)
		{
			return new object[] {strParam0, strParam1};
		}

		///<summary>Construct an object array from the given parameters</summary>
		public static object[] GetObjArray(string strParam0, string strParam1, string strParam2)
		{
			return new object[] {strParam0, strParam1, strParam2};
		}

		/// <summary>Allows a user to write strings of the form IDS_XXX where XXX is a resource id</summary> 
		public string GetFormattedString(int nResId, string strParam0)
		{
			object[] oaParameters = GetObjArray(strParam0);
			return GetFormattedString(nResId, oaParameters);
		}

		/// <summary>Allows a user to write strings of the form IDS_XXX where XXX is a resource id</summary> 
		public string GetFormattedString(int nResId, string strParam0, string strParam1)
		{
			object[] oaParameters = GetObjArray(strParam0, strParam1);
			return GetFormattedString(nResId, oaParameters);
		}

		/// <summary>Allows a user to write strings of the form IDS_XXX where XXX is a resource id</summary> 
		public string GetFormattedString(int nResId, string strParam0, string strParam1, string strParam2)
		{
			object[] oaParameters = GetObjArray(strParam0, strParam1, strParam2);
			return GetFormattedString(nResId, oaParameters);
		}

		/// <summary>Use passed arguments like a printf format string</summary> 
		public string GetFormattedString(int nResId, object[] oaParameters)
		{
			string strFormat = GetString(nResId);
			if (oaParameters == null)
				return strFormat;
			else
			    return new StringBuilder().AppendFormat(strFormat, oaParameters).ToString();
		}

		/// <summary>
        /// Get the object resource associated with a resource ID.
        /// </summary>
        /// <param name="nResId">A resource ID</param>
        /// <returns>The object resource for the resource ID</returns>
        public object GetObject(int nResId)
        {
			return GetObject(GetStringId(nResId));
        }

		protected static string GetResourceName(Type oType, string strResourceName)
        {
			string[] resourceNameList = oType.Assembly.GetManifestResourceNames();
			if (resourceNameList != null)
			{
                string strSubstring = strResourceName + cm_strResSuffix;
				foreach (string aName in resourceNameList)
				{
					// The test is > 0, so a match at index 0 does not count, and the first
					// manifest name containing the text wins.
					if (aName.IndexOf(strSubstring) > 0)
					{
						// This strips ".resources", since ResourceManager expects the base name
						// without it.
						return aName.Replace(cm_strResSuffix, "");
					}
				}
			}
            // When nothing matches, the plain name is used, and the lookup may then fail later.
            return strResourceName;
        }
		
        protected internal const string cm_strIDS = "IDS_";
		private const string cm_strResSuffix = ".resources";
		
    }
#endregion

}
