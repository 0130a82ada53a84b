/*
 * Exposes a disposable wrapped folder with its batch, index fields, runtime type and a
 * managed-scripting flag.
 */
using System;

using Galtarix.Capture.AdminModule.InteropServices;
using Galtarix.AscentCapture.Scripting.NetScript;

namespace Galtarix.AscentCapture.Scripting.NetScript
{
	internal interface IFolderWrapper : IDisposable
	{
		object Folder { get; }
		object Batch { get; }
		object IndexFields { get; }
		Type Type { get; }
		bool IsManagedScripting { get; }
	}
}
