using System.Reflection;
using System.Resources;

namespace Galtarix.RENLETEC.Xml
{
	/// <summary>
	/// Resource manager class for accessing Error Messages in
	/// satellite assemblies using the ResourceManager class.
	/// One instance of this class and its associated ResourceManager
	/// will exist for each module that needs to access sat DLLs.
	/// 
	/// Implement your resource methods and constructor as follows:
	/// 
	///	internal class NameRes: KfxResourceManager
	///	{
	///		public NameRes(): base("Galtarix.RENLETEC.Namespace.Name") {}
	///
	///		// Module ID must take the form Galtarix.RENLETEC.<Namespace>
	///		internal static string cm_strModuleID = "Galtarix.RENLETEC.Namespace";
	///	}
	/// 
	/// </summary>
	internal class XmlRes: Galtarix.RENLETEC.Error.KfxResourceManager
	{
		/// <summary>
		/// The base name must match the embedded resource name, or message lookups in satellite
		/// assemblies find nothing.
		/// </summary>
		public XmlRes(): base("Galtarix.RENLETEC.Xml.XmlRes") {}
		/// <summary>
		/// Module ID follows the Galtarix.RENLETEC.&lt;Namespace&gt; form required by the resource
		/// manager.
		/// </summary>
		internal static string cm_strModuleID = "Galtarix.RENLETEC.Xml";
	}
}
