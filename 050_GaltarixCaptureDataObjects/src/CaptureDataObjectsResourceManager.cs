using System.Resources;
using Galtarix.RENLETEC.Error;

namespace Galtarix.CaptureDataObjects
{
	/// <summary>
	/// Encapsulates the resource manager to get strings from the resx files.
	/// </summary>
	internal class CaptureDataObjectsResourceManager : KfxResourceManager
	{
		/// <summary>
		/// Initializes a new instance of the CaptureDataObjectsResourceManager class.
		/// </summary>
		public CaptureDataObjectsResourceManager()
		: base(typeof(CaptureDataObjects.Properties.Resources).FullName)
		{}
	}
}
