using System;

namespace Galtarix.AscentCapture.Scripting.NetScript
{
	internal class FolderWrapperFactory
	{
		public static IFolderWrapper Create(object oFolder)
		{
			// The old COM class is checked before the new interface; unmatched objects yield null.
			if (oFolder is Galtarix.AscentCaptureModule.Folder)
			{
				return new FolderWrapper((Galtarix.AscentCaptureModule.Folder)oFolder);
			}
			else if (oFolder is Galtarix.Capture.CaptureModule.InteropServices.IFolder)
			{
				return new ManagedFolderWrapper((Galtarix.Capture.CaptureModule.InteropServices.IFolder)oFolder);
			}
			return null;
		}
	}
	

	/// <summary>
	/// Wraps a folder of the old COM API; Batch and IndexFields are read through the _Folder
	/// interface.
	/// </summary>
	internal class FolderWrapper : IFolderWrapper, System.IDisposable
	{
		private readonly Galtarix.AscentCaptureModule.Folder m_oFolder;
		private bool m_bDisposed;

		internal FolderWrapper(Galtarix.AscentCaptureModule.Folder oFolder)
		{
			m_oFolder = oFolder;
		}


		public object Folder
		{
			get
			{
				return m_oFolder;
			}
		}

		public object Batch
		{
			get
			{
				return ((Galtarix.AscentCaptureModule._Folder)m_oFolder).Batch;
			}
		}

		public object IndexFields
		{
			get
			{
				return ((Galtarix.AscentCaptureModule._Folder)m_oFolder).IndexFields;	
			}
		}
		
		public System.Type Type
		{
			get
			{
				return typeof(Galtarix.AscentCaptureModule.Folder);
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
				// After this release the folder must not be reached through this wrapper.
				System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oFolder);
				m_bDisposed = true;
			}
		}
		#endregion


	}

	/// <summary>
	/// Wraps a folder of the new interop API; members are read directly from IFolder.
	/// </summary>
	internal class ManagedFolderWrapper : IFolderWrapper, System.IDisposable
	{
		private readonly Galtarix.Capture.CaptureModule.InteropServices.IFolder m_oFolder;
		private bool m_bDisposed;

		internal ManagedFolderWrapper(Galtarix.Capture.CaptureModule.InteropServices.IFolder oFolder)
		{
			m_oFolder = oFolder;
		}

		public object Folder
		{
			get
			{
				return m_oFolder;
			}
		}

		public object Batch
		{
			get
			{
				return m_oFolder.Batch;
			}
		}

		public object IndexFields
		{
			get
			{
				return m_oFolder.IndexFields;	
			}
		}
		
		public System.Type Type
		{
			get
			{
				return typeof(Galtarix.Capture.CaptureModule.InteropServices.IFolder);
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
				// The empty using block releases the folder through ApiObjectWrapper's Dispose.
				using (new Galtarix.Capture.CaptureModule.ApiObjectWrapper<Galtarix.Capture.CaptureModule.InteropServices.IFolder>(m_oFolder))
				{
				}
				m_bDisposed = true;
			}
		}
		#endregion


	}
}
