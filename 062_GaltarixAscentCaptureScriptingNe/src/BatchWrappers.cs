using System;

namespace Galtarix.AscentCapture.Scripting.NetScript
{
	internal class BatchWrapperFactory
	{
		internal static IBatchWrapper Create(object oBatch)
		{
			// The old API's COM class is tested before the new interop interface, so an object
			// implementing both gets the unmanaged wrapper.
			if (oBatch is Galtarix.AscentCaptureModule.Batch)
			{
				return new BatchWrapper((Galtarix.AscentCaptureModule.Batch)oBatch);
			}
			else if (oBatch is Galtarix.Capture.CaptureModule.InteropServices.IBatch)
			{
				return new ManagedBatchWrapper((Galtarix.Capture.CaptureModule.InteropServices.IBatch)oBatch);
			}
			// Null means the object is neither API's batch; callers must handle that.
			return null;
		}
	}


	/// <summary>
	/// Wraps a batch of the old COM API; IsManagedScripting is always false here.
	/// </summary>
	internal class BatchWrapper : IBatchWrapper, System.IDisposable
	{
		private readonly Galtarix.AscentCaptureModule.Batch m_oBatch;
		private bool m_bDisposed;

		internal BatchWrapper(Galtarix.AscentCaptureModule.Batch oBatch)
		{
			m_oBatch = oBatch;
		}


		public object Batch
		{
			get
			{
				return m_oBatch;
			}
		}

		public System.Type Type
		{
			get
			{
				return typeof(Galtarix.AscentCaptureModule.Batch);
			}
		}

		#region IScriptObjectWrapper Members

		public bool IsManagedScripting
		{
			get
			{
				return false;
			}
		}

		#endregion

		#region IDisposable Members

		/// <summary>
		/// Releases all resources used by this object.
		/// </summary>
		public void Dispose()
		{
			if (!m_bDisposed)
			{
				Dispose(true);
				GC.SuppressFinalize(this);
			}
		}

		/// <summary>
		/// Releases the unmanaged resources used by this object and, optionally,
		/// releases the managed resources.
		/// </summary>
		/// <param name="bDisposing">
		/// <b>true</b> to release both managed and unmanaged resources; <b>false</b> to
		/// release only unmanaged resources.
		/// </param>
		protected void Dispose(bool bDisposing)
		{
			if (!m_bDisposed)
			{
				// ReleaseComObject drops this wrapper's reference, so the batch must not be used
				// through Batch after disposal.
				System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oBatch);
				m_bDisposed = true;
			}
		}
		#endregion
	}


	/// <summary>
	/// Wraps a batch of the new interop API; IsManagedScripting is always true here.
	/// </summary>
	internal class ManagedBatchWrapper : IBatchWrapper, System.IDisposable
	{
		private readonly Galtarix.Capture.CaptureModule.InteropServices.IBatch m_oBatch;
		private bool m_bDisposed;

		internal ManagedBatchWrapper(Galtarix.Capture.CaptureModule.InteropServices.IBatch oBatch)
		{
			m_oBatch = oBatch;
		}

		public object Batch
		{
			get
			{
				return m_oBatch;
			}
		}

		public System.Type Type
		{
			get
			{
				return typeof(Galtarix.Capture.CaptureModule.InteropServices.IBatch);
			}
		}

		#region IScriptObjectWrapper Members

		public bool IsManagedScripting
		{
			get
			{
				return true;
			}
		}

		#endregion

		#region IDisposable Members

		/// <summary>
		/// Releases all resources used by this object.
		/// </summary>
		public void Dispose()
		{
			if (!m_bDisposed)
			{
				Dispose(true);
				GC.SuppressFinalize(this);
			}
		}

		/// <summary>
		/// Releases the unmanaged resources used by this object and, optionally,
		/// releases the managed resources.
		/// </summary>
		/// <param name="bDisposing">
		/// <b>true</b> to release both managed and unmanaged resources; <b>false</b> to
		/// release only unmanaged resources.
		/// </param>
		protected void Dispose(bool bDisposing)
		{
			if (!m_bDisposed)
			{
				// The empty using block constructs an ApiObjectWrapper only so that its Dispose
				// releases the batch at once.
				using (new Galtarix.Capture.CaptureModule.ApiObjectWrapper<Galtarix.Capture.CaptureModule.InteropServices.IBatch>(m_oBatch))
				{
				}
				// Set after the release so a second call does nothing.
				m_bDisposed = true;
			}
		}
		#endregion
	}
}
