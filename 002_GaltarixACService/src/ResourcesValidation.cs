/*
 * Exposed to other processes through remoting as a MarshalByRefObject implementing IValidate. Both
 * methods query every service in ACServiceImp.ActiveServices, concatenate the returned arrays in
 * iteration order, and skip null or empty results.
 */
using System;
using System.Collections;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Http;

namespace Galtarix.ACService
{
	/// <summary>
	/// Implementation code for exposing the resource validation to a separate process.
	/// </summary>
	public class ResourcesValidation : MarshalByRefObject, IValidate
	{
		public string[] ValidateErrors()
		{
			ArrayList list = new ArrayList();
			foreach (IAscentCaptureService service in ACServiceImp.ActiveServices)
			{
				string[] results = service.ValidateErrorResources();
				if (results != null && results.Length > 0)
					list.AddRange(results);
			}
			// An empty array, not null, is returned when no service reports anything.
			string[] errors = new string[list.Count];
			for (int n = 0; n < list.Count; n++)
				errors[n] = (string)list[n];
			return errors;
		}

		public string[] ValidateWarnings()
		{
			ArrayList list = new ArrayList();
			foreach (IAscentCaptureService service in ACServiceImp.ActiveServices)
			{
				string[] results = service.ValidateWarningResources();
				if (results != null && results.Length > 0)
					list.AddRange(results);
			}
			string[] warnings = new string[list.Count];
			for (int n = 0; n < list.Count; n++)
				warnings[n] = (string)list[n];
			return warnings;
		}
	}
}
