using System.Configuration;
using Galtarix.IObroVia;

namespace Galtarix.ObroVia
{
	/// <summary>
	/// Machine-level settings of the data providers, read from the application configuration.
	/// </summary>
	internal class AppSettings : IAppSettings
	{
		public string this[string strKey]
		{
			get { return ConfigurationManager.AppSettings[strKey]; }
		}
	}
}
