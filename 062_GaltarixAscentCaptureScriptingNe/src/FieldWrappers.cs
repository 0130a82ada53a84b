/*
 * Lets script code read a capture field's metadata and value in the same way, whether the field
 * comes from the COM type library or from the managed interop, through IFieldWrapper.
 * FieldWrapperFactory.Create chooses one of four wrappers by runtime type test. Each wrapper
 * forwards its properties to the field object it holds, and IsManagedScripting tells callers which
 * kind they have. Each wrapper owns its field object. Dispose releases it once: through
 * Marshal.ReleaseComObject for the COM kinds, or by disposing an ApiObjectWrapper for the managed
 * kinds.
 */
using System;

namespace Galtarix.AscentCapture.Scripting.NetScript
{
	internal class FieldWrapperFactory
	{
		/// <summary>
		/// The tests run in order and the first match wins. A null or unrecognised object fails
		/// every test and yields null, so callers must check the result before using it.
		/// </summary>
		internal static IFieldWrapper Create(object oField)
		{
			if (oField is Galtarix.AscentCaptureModule.IndexField)
			{
				return new IndexFieldWrapper((Galtarix.AscentCaptureModule.IndexField)oField);
			}
			else if (oField is Galtarix.AscentCaptureModule.BatchField)
			{
				return new BatchFieldWrapper((Galtarix.AscentCaptureModule.BatchField)oField);
			}
			else if (oField is Galtarix.Capture.CaptureModule.InteropServices.IIndexField)
			{
				return new ManagedIndexFieldWrapper((Galtarix.Capture.CaptureModule.InteropServices.IIndexField)oField);
			}
			else if (oField is Galtarix.Capture.CaptureModule.InteropServices.IBatchField)
			{
				return new ManagedBatchFieldWrapper((Galtarix.Capture.CaptureModule.InteropServices.IBatchField)oField);
			}
			return null;
		}
	}


	/// <summary>
	/// Wraps a COM batch field. Every member reads or writes through a cast to the _BatchField
	/// interface rather than calling the class directly.
	/// </summary>
	internal class BatchFieldWrapper : IFieldWrapper, System.IDisposable
	{
		private readonly Galtarix.AscentCaptureModule.BatchField m_oBatchField;
		private bool m_bDisposed;

		internal BatchFieldWrapper(Galtarix.AscentCaptureModule.BatchField oIndexField)
		{
			m_oBatchField = oIndexField;
		}


		public object Field
		{
			get
			{
				return m_oBatchField;
			}
		}

		public int SqlType
		{
			get
			{
				return ((Galtarix.AscentCaptureModule._BatchField)m_oBatchField).SqlType;
			}
		}

		public int NumericPrecision
		{
			get
			{
				return ((Galtarix.AscentCaptureModule._BatchField)m_oBatchField).NumericPrecision;
			}
		}

		public int NumericScale
		{
			get
			{
				return ((Galtarix.AscentCaptureModule._BatchField)m_oBatchField).NumericScale;
			}
		}

		public int Length
		{
			get
			{
				return ((Galtarix.AscentCaptureModule._BatchField)m_oBatchField).Length;
			}
		}

		/// <summary>
		/// Implemented explicitly, so the value can only be reached through an IFieldWrapper
		/// reference and not through a BatchFieldWrapper variable.
		/// </summary>
		string IFieldWrapper.get_Value()
		{
			return ((Galtarix.AscentCaptureModule._BatchField)m_oBatchField).Value;
		}

		/// <summary>
		/// The ref parameter is only read here; the caller's string is never reassigned.
		/// </summary>
		void IFieldWrapper.set_Value(ref string strValue)
		{
			((Galtarix.AscentCaptureModule._BatchField)m_oBatchField).Value = strValue;
		}
		
		public System.Type Type
		{
			get
			{
				return typeof(Galtarix.AscentCaptureModule.BatchField);
			}
		}

		public string TypeName
		{
			get
			{
				return ((Galtarix.AscentCaptureModule._BatchField)m_oBatchField).TypeName;
			}
		}

		/// <summary>
		/// strName is passed by ref to the COM getter, but it is this method's own copy of the
		/// argument, so the caller's variable stays as it was.
		/// </summary>
		public string GetTypeCustomStorageString(string strName)
		{
			return ((Galtarix.AscentCaptureModule._BatchField)m_oBatchField).get_TypeCustomStorageString(ref strName);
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
			// ReleaseComObject decrements the runtime wrapper's reference count on the field. The
			// flag set afterwards keeps a second Dispose from releasing it again.
			if (!m_bDisposed)
			{
				System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oBatchField);
				m_bDisposed = true;
			}
		}
		#endregion
		
	}


	/// <summary>
	/// Same pattern as BatchFieldWrapper, but over a COM index field and through the _IndexField
	/// interface. It also exposes the field's Table.
	/// </summary>
	internal class IndexFieldWrapper : IFieldWrapper, System.IDisposable
	{
		private readonly Galtarix.AscentCaptureModule.IndexField m_oIndexField;
		private bool m_bDisposed;

		internal IndexFieldWrapper(Galtarix.AscentCaptureModule.IndexField oIndexField)
		{
			m_oIndexField = oIndexField;
		}


		public object Field
		{
			get
			{
				return m_oIndexField;
			}
		}
		public int SqlType
		{
			get
			{
				return ((Galtarix.AscentCaptureModule._IndexField)m_oIndexField).SqlType;
			}
		}

		public int NumericPrecision
		{
			get
			{
				return ((Galtarix.AscentCaptureModule._IndexField)m_oIndexField).NumericPrecision;
			}
		}

		public int NumericScale
		{
			get
			{
				return ((Galtarix.AscentCaptureModule._IndexField)m_oIndexField).NumericScale;
			}
		}

		public int Length
		{
			get
			{
				return ((Galtarix.AscentCaptureModule._IndexField)m_oIndexField).Length;
			}
		}

		/// <summary>
		/// Explicit like the batch field version, so value access again needs an IFieldWrapper
		/// reference.
		/// </summary>
		string IFieldWrapper.get_Value()
		{
			return ((Galtarix.AscentCaptureModule._IndexField)m_oIndexField).Value;
		}

		void IFieldWrapper.set_Value(ref string strValue)
		{
			((Galtarix.AscentCaptureModule._IndexField)m_oIndexField).Value = strValue;
		}

		public System.Type Type
		{
			get
			{
				return typeof(Galtarix.AscentCaptureModule.IndexField);
			}
		}

		public string TypeName
		{
			get
			{
				return ((Galtarix.AscentCaptureModule._IndexField)m_oIndexField).TypeName;
			}
		}

		/// <summary>
		/// Only the two index-field wrappers have a Table member; the batch-field wrappers offer
		/// nothing comparable.
		/// </summary>
		public Galtarix.AscentCaptureModule.Table Table
		{
			get
			{
				return ((Galtarix.AscentCaptureModule._IndexField)m_oIndexField).Table;
			}
		}

		public string GetTypeCustomStorageString(string strName)
		{
			return ((Galtarix.AscentCaptureModule._IndexField)m_oIndexField).get_TypeCustomStorageString(ref strName);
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
				// The flag guard means the COM object is released only on the first Dispose.
				System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oIndexField);
				m_bDisposed = true;
			}
		}
		#endregion
		
	}


	/// <summary>
	/// Managed counterpart of BatchFieldWrapper. Members call the IBatchField interface directly
	/// without casts, and get_Value and set_Value are public instead of explicit.
	/// </summary>
	internal class ManagedBatchFieldWrapper : IFieldWrapper, System.IDisposable
	{
		private readonly Galtarix.Capture.CaptureModule.InteropServices.IBatchField m_oBatchField;
		private bool m_bDisposed;

		internal ManagedBatchFieldWrapper(Galtarix.Capture.CaptureModule.InteropServices.IBatchField oIndexField)
		{
			m_oBatchField = oIndexField;
		}

		public string TypeName
		{
			get
			{
				return m_oBatchField.TypeName;
			}
		}
		public string GetTypeCustomStorageString(string strName)
		{
			// The interop declares the type's custom storage on the class alone, not on its interface, and gives
			// Nothing for a string never set.
			return ((Galtarix.Capture.CaptureModule.InteropServices.BatchField)m_oBatchField).get_TypeCustomStorageString(strName) ?? String.Empty;
		}

		public object Field
		{
			get { return m_oBatchField; }
		}

		public int SqlType
		{
			get { return m_oBatchField.SqlType; }
		}

		public int NumericPrecision
		{
			get { return m_oBatchField.NumericPrecision; }
		}

		public int NumericScale
		{
			get { return m_oBatchField.NumericScale; }
		}

		public int Length
		{
			get { return m_oBatchField.Length; }
		}

		public string get_Value()
		{
			return m_oBatchField.Value; 
		}

		public void set_Value(ref string strValue)
		{
			m_oBatchField.Value = strValue;
		}

		public System.Type Type
		{
			get
			{
				return typeof(Galtarix.Capture.CaptureModule.InteropServices.IBatchField);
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
				// Constructing an ApiObjectWrapper around the field and leaving the block at once
				// runs that wrapper's Dispose, which performs the release. Only that Dispose
				// matters, so the block body is empty. The flag below keeps it from happening
				// twice.
				using (new Galtarix.Capture.CaptureModule.ApiObjectWrapper<Galtarix.Capture.CaptureModule.InteropServices.IBatchField>(m_oBatchField))
				{
				}
				m_bDisposed = true;
			}
		}

		#endregion
	}


	/// <summary>
	/// Managed counterpart of IndexFieldWrapper, reading the IIndexField interface directly.
	/// </summary>
	internal class ManagedIndexFieldWrapper : IFieldWrapper, System.IDisposable
	{
		private readonly Galtarix.Capture.CaptureModule.InteropServices.IIndexField m_oIndexField;
		private bool m_bDisposed;

		internal ManagedIndexFieldWrapper(Galtarix.Capture.CaptureModule.InteropServices.IIndexField oIndexField)
		{
			m_oIndexField = oIndexField;
		}


		public string TypeName
		{
			get
			{
				return m_oIndexField.TypeName;
			}
		}

		/// <summary>
		/// Same mapping as the batch variant: a null from the class-only getter comes back as
		/// String.Empty, so callers never see null here.
		/// </summary>
		public string GetTypeCustomStorageString(string strName)
		{
			return ((Galtarix.Capture.CaptureModule.InteropServices.IndexField)m_oIndexField).get_TypeCustomStorageString(strName) ?? String.Empty;
		}

		public object Field
		{
			get { return m_oIndexField; }
		}

		public int SqlType
		{
			get { return m_oIndexField.SqlType; }
		}

		public int NumericPrecision
		{
			get { return m_oIndexField.NumericPrecision; }
		}

		public int NumericScale
		{
			get { return m_oIndexField.NumericScale; }
		}

		public int Length
		{
			get { return m_oIndexField.Length; }
		}

		public string get_Value()
		{
			return m_oIndexField.Value; 
		}

		public void set_Value(ref string strValue)
		{
			m_oIndexField.Value = strValue;
		}

		public System.Type Type
		{
			get
			{
				return typeof(Galtarix.Capture.CaptureModule.InteropServices.IIndexField);
			}
		}

		public Galtarix.Capture.CaptureModule.InteropServices.Table Table
		{
			// Casts the interface's Table to the interop Table class so callers get the concrete
			// type. A value of another type makes the cast throw InvalidCastException.
			get { return (Galtarix.Capture.CaptureModule.InteropServices.Table)m_oIndexField.Table; }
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
				// As in the batch variant, disposing a temporary ApiObjectWrapper releases the
				// field, and the flag prevents a second release.
				using (new Galtarix.Capture.CaptureModule.ApiObjectWrapper<Galtarix.Capture.CaptureModule.InteropServices.IIndexField>(m_oIndexField))
				{
				}
				m_bDisposed = true;
			}
		}

		#endregion
	}
}
