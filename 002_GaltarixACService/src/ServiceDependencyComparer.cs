using System;
using System.Collections;

namespace Galtarix.ACService
{
	/// <summary>
	/// Orders services so that a service follows the services it depends on.
	/// </summary>
	internal sealed class ServiceDependencyComparer : IComparer
	{
		public ServiceDependencyComparer() {}

		/// <summary>
		/// Only direct dependencies are checked, so the ordering is transitive only when every
		/// indirect dependency is also declared.
		/// </summary>
		public int Compare(Object x, Object y)
		{
			// get the two objects as IServices
			IAscentCaptureService oA = x as IAscentCaptureService;
			IAscentCaptureService oB = y as IAscentCaptureService;
			// The null checks are on the arguments themselves; an argument that is not an
			// IAscentCaptureService passes them and leaves oA or oB null.
			if (x == null)
				throw new ArgumentException("First parameter of ServiceDependencyComparer.Compare must be a valid IAscentCaptureService", "x");
			if (y == null)
				throw new ArgumentException("Second parameter of ServiceDependencyComparer.Compare must be a valid IAscentCaptureService", "y");

			// check the dependencies
			if (oA.Dependencies != null)
				foreach (string key in oA.Dependencies)
					if (string.Compare(key, oB.Key, StringComparison.OrdinalIgnoreCase) == 0)
						return 1; // A depends on B

			// Key matching ignores case, so "Svc" and "svc" are treated as the same dependency.
			if (oB.Dependencies != null)
				foreach (string key in oB.Dependencies)
					if (string.Compare(key, oA.Key, StringComparison.OrdinalIgnoreCase) == 0)
						return -1; // B depends on A
			// Returning 0 means neither declares the other, so their relative order is left to the
			// sort.
			return 0;
		}
	} // End of class ServiceDependencyComparer.
}
