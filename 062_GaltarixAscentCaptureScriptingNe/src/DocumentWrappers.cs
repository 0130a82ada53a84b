using System;

namespace Galtarix.AscentCapture.Scripting.NetScript
{
	internal class DocumentWrapperFactory
	{
		internal static IDocumentWrapper Create(object oDocument)
		{
			// The old COM class is checked first, so an object matching both types gets the
			// unmanaged wrapper; anything else yields null.
			if (oDocument is Galtarix.AscentCaptureModule.Document)
			{
				return new DocumentWrapper((Galtarix.AscentCaptureModule.Document)oDocument);
			}
			else if (oDocument is Galtarix.Capture.CaptureModule.InteropServices.IDocument)
			{
				return new ManagedDocumentWrapper((Galtarix.Capture.CaptureModule.InteropServices.IDocument)oDocument);
			}
			return null;
		}
	}


	/// <summary>
	/// Wraps a document of the old COM API and exposes its batch and index fields as plain objects.
	/// </summary>
	internal class DocumentWrapper : IDocumentWrapper, System.IDisposable
	{
		private readonly Galtarix.AscentCaptureModule.Document m_oDocument;
		private bool m_bDisposed;

		internal DocumentWrapper(Galtarix.AscentCaptureModule.Document oDocument)
		{
			m_oDocument = oDocument;
		}


		public object Document
		{
			get
			{
				return m_oDocument;
			}
		}

		public object Batch
		{
			get
			{
				// Batch and IndexFields are reached through the _Document interface, since the
				// shown code never reads them from the Document class directly.
				return ((Galtarix.AscentCaptureModule._Document)m_oDocument).Batch;
			}
		}

		public object IndexFields
		{
			get
			{
				return ((Galtarix.AscentCaptureModule._Document)m_oDocument).IndexFields;
			}
		}

		public System.Type Type
		{
			get
			{
				return typeof(Galtarix.AscentCaptureModule.Document);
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
				// After this release, Document, Batch and IndexFields must not be read through
				// this wrapper.
				System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oDocument);
				m_bDisposed = true;
			}
		}
		#endregion
	}


	/// <summary>
	/// Wraps a document of the new interop API; its members are read directly from IDocument.
	/// </summary>
	internal class ManagedDocumentWrapper : IDocumentWrapper, System.IDisposable
	{
		private readonly Galtarix.Capture.CaptureModule.InteropServices.IDocument m_oDocument;
		private bool m_bDisposed;

		internal ManagedDocumentWrapper(Galtarix.Capture.CaptureModule.InteropServices.IDocument oDocument)
		{
			m_oDocument = oDocument;
		}

		public object Document
		{
			get
			{
				return m_oDocument;
			}
		}

		public object Batch
		{
			get
			{
				return m_oDocument.Batch;
			}
		}

		public object IndexFields
		{
			get
			{
				return m_oDocument.IndexFields;
			}
		}

		public System.Type Type
		{
			get
			{
				return typeof(Galtarix.Capture.CaptureModule.InteropServices.IDocument);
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
				// The empty using block releases the document through ApiObjectWrapper's Dispose.
				using (new Galtarix.Capture.CaptureModule.ApiObjectWrapper<Galtarix.Capture.CaptureModule.InteropServices.IDocument>(m_oDocument))
				{
				}
				m_bDisposed = true;
			}
		}
		#endregion
	}
}
