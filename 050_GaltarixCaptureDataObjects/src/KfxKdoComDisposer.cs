using System;

namespace Galtarix.CaptureDataObjects
{
	/// <summary>
	/// Does disposal of KDO objects just as the old Galtarix.RENLETEC.Interop.KdoComDisposer but is strongly typed.
	/// </summary>
	public sealed class KfxKdoComDisposer<T> : IDisposable
	{
		private T m_oComObject;
		private bool m_bDisposed;

		/// <summary>
		/// Keeps the caller's reference without adding one; after Dispose, both it and
		/// WrappedObject point at a released wrapper.
		/// </summary>
		public KfxKdoComDisposer (ref T oComObj)
		{
			m_oComObject = oComObj;
		}

		#region IDisposable Members

		public void Dispose()
		{
			this.Dispose(true);
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Used to determine if the object passed into the constructor is null or
		/// not.  
		/// </summary>
		public bool IsNull
		{
			get
			{
				return (m_oComObject == null);
			}
		}

		/// <summary>
		/// Returns the COM KDO Object we are wrapping.
		/// </summary>
		public T WrappedObject
		{
			get
			{
				return m_oComObject;
			}
		}

		private void Dispose(bool bDisposing)
		{
			//only continue if the object is not already disposed
			if (!m_bDisposed)
			{
				try
				{
					//release the incoming KDO COM object
					if (m_oComObject != null && System.Runtime.InteropServices.Marshal.IsComObject(m_oComObject))
					{
						System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oComObject);
					} //if
				} //try
				catch (Exception){} //catch -- just in case

				m_bDisposed = true;
			} //if
		} //Dispose

		#endregion
	} //KfxKdoCompDisposer
}
