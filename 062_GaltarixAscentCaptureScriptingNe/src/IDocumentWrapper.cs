/*
 * Exposes a disposable wrapped document together with its batch, index fields, runtime type and a
 * managed-scripting flag.
 */
using System;

using Galtarix.Capture.AdminModule.InteropServices;
using Galtarix.AscentCapture.Scripting.NetScript;

namespace Galtarix.AscentCapture.Scripting.NetScript
{
	internal interface IDocumentWrapper : IDisposable
	{
		Object Document { get; }
		Object Batch { get; }
		Object IndexFields { get; }
		Type Type { get; }
		bool IsManagedScripting { get; }
	}
}
