/*
 * Exposes a disposable wrapped batch object, its runtime type and a managed-scripting flag.
 */
using System;

using Galtarix.Capture.AdminModule.InteropServices;

namespace Galtarix.AscentCapture.Scripting.NetScript
{
	internal interface IBatchWrapper : IDisposable
	{
		Object Batch { get; }
		Type Type { get; }
		bool IsManagedScripting { get; }
	}
}
