/*
 * Wraps a KDO recordset behind the same IKdoRecordset interface so it can be used in a using
 * block. Every method and property forwards straight to the wrapped object, and Dispose releases
 * it. Apart from the inner reference and a disposed flag, the wrapper keeps no state of its own.
 * Both constructors take a ref argument but only read it, so the caller's variable never changes.
 * Recordsets returned by the IndexedOpen methods come back unwrapped, and this object does not
 * release them.
 */
using System;
using System.Runtime.InteropServices;
using Galtarix.IKdoLib;
namespace Galtarix.CaptureDataObjects
{
	/// <summary>
	/// Class is a CaptureDataObjects COM wrapper around IKdoRecordset.
	/// </summary>
	public class KcRecordset : IKdoRecordset, IDisposable
	{
		#region Data Members

		/// <summary>
		/// A constructor sets this once and Dispose nulls it; after that, every forwarding member
		/// throws NullReferenceException.
		/// </summary>
		IKdoRecordset m_oRecordset;
		private bool m_bDisposed = false;
		#endregion

		#region Operations

		public KcRecordset(ref IKdoRecordset oRecordset)
		{
			this.m_oRecordset = oRecordset;
		} //KcRecordset

		/// <summary>
		/// Takes the concrete KdoRecordset type so a caller holding one needs no cast; it is stored
		/// and used through the IKdoRecordset field.
		/// </summary>
		public KcRecordset(ref KdoRecordset oRecordset)
		{
			this.m_oRecordset = oRecordset;
		} //KcRecordset

		public void AddNew()
		{
			this.m_oRecordset.AddNew();
		} //AddNew

		public void Delete()
		{
			this.m_oRecordset.Delete();
		} //Delete

		public void Edit()
		{
			this.m_oRecordset.Edit();
		} //Edit

		public void Update()
		{
			this.m_oRecordset.Update();
		} //Update

		public void CancelUpdate()
		{
			this.m_oRecordset.CancelUpdate();
		} //CancelUpdate

		/// <summary>
		/// Only forwards to the inner recordset; the COM reference stays held until Dispose
		/// releases it.
		/// </summary>
		public void Close()
		{
			this.m_oRecordset.Close();
		} //Close

		public void MoveFirst()
		{
			this.m_oRecordset.MoveFirst();
		} //MoveFirst

		public void MoveLast()
		{
			this.m_oRecordset.MoveLast();
		} //MoveLast

		public void MoveNext()
		{
			this.m_oRecordset.MoveNext();
		} //MoveNext

		public void MovePrevious()
		{
			this.m_oRecordset.MovePrevious();
		} //MovePrevious

		public void Index(string bstrIDFieldName, string bstrPIDFieldName, string bstrOrderNumFieldName)
		{
			this.m_oRecordset.Index(bstrIDFieldName, bstrPIDFieldName, bstrOrderNumFieldName);
		} //Index

		/// <summary>
		/// The returned recordset is handed back as is; this wrapper neither tracks nor releases
		/// it, so the caller must, for example with a KfxKdoComDisposer.
		/// </summary>
		public KdoRecordset IndexedOpenChildRecordset(int lParentID)
		{
			return this.m_oRecordset.IndexedOpenChildRecordset(lParentID);
		} //IndexedOpenChildRecordset

		public KdoRecordset IndexedOpenRecursiveRecordset(int lParentID)
		{
			return this.m_oRecordset.IndexedOpenRecursiveRecordset(lParentID);
		} //IndexedOpenRecursiveRecordset

		public int IndexedGetChildCount(int lParentID)
		{
			return this.m_oRecordset.IndexedGetChildCount(lParentID);
		} //IndexedGetChildCount

		public void IndexedMoveChildTo(int lParentID, int lOrderNumber)
		{
			this.m_oRecordset.IndexedMoveChildTo(lParentID, lOrderNumber);
		} //IndexedMoveChildTo

		public int IndexedDeleteChildren(int lParentID)
		{
			return this.m_oRecordset.IndexedDeleteChildren(lParentID);
		} //IndexedDeleteChildren

		public KdoRecordset IndexedOpenIDRecordset(int lID)
		{
			return this.m_oRecordset.IndexedOpenIDRecordset(lID);
		} //IndexedOpenIDRecordset

		public void Paste(KdoRecordset pRecordsetSource)
		{
			this.m_oRecordset.Paste(pRecordsetSource);
		} //Paste

		public void RuntimeCopy(KdoRecordset pRecordsetSource)
		{
			this.m_oRecordset.RuntimeCopy(pRecordsetSource);
		} //RuntimeCopy

		public void SetKdoRecordset(ref object pKdoRecordset)
		{
			// The argument is copied into a local before the by-ref call. If the inner recordset
			// replaces the reference, only the local changes and the caller's pKdoRecordset keeps
			// its original value.
			object oKdoRecordset = pKdoRecordset;
			this.m_oRecordset.SetKdoRecordset(ref oKdoRecordset);
		} //SetKdoRecordset

		#endregion

		#region Properties

		public string Table
		{
			get
			{
				return this.m_oRecordset.Table;
			}
			set
			{
				this.m_oRecordset.Table = value;
			}
		} //Table

		public bool BOF
		{
			get
			{
				return this.m_oRecordset.BOF;
			}
		} //BOF

		public bool EOF
		{
			get
			{
				return this.m_oRecordset.EOF;
			}
		} //EOF

		public KdoBookmark Bookmark
		{
			get
			{
				return this.m_oRecordset.Bookmark;
			}
			set
			{
				this.m_oRecordset.Bookmark = value;
			}
		} //Bookmark

		/// <summary>
		/// varField is passed through untouched, so any key type the inner recordset accepts works
		/// here too.
		/// </summary>
		public object get_FieldValue(object varField)
		{
			return this.m_oRecordset.get_FieldValue(varField);
		} //get_FieldValue

		public void set_FieldValue(object varField, object pVal)
		{
			this.m_oRecordset.set_FieldValue(varField, pVal);
		} //set_FieldValue

		public int RowCount
		{
			get
			{
				return this.m_oRecordset.RowCount;
			}
		} //RowCount

		public string get_Blob(string bstrField)
		{
			return this.m_oRecordset.get_Blob(bstrField);
		} //get_Blob

		public void set_Blob(string bstrField, string pVal)
		{
			this.m_oRecordset.set_Blob(bstrField, pVal);
		} //set_Blob

		public int FieldCount
		{
			get
			{
				return this.m_oRecordset.FieldCount;
			}
		} //FieldCount

		public string get_FieldValueString(object varField)
		{
			return this.m_oRecordset.get_FieldValueString(varField);
		} //get_FieldValueString

		public short get_FieldValueShort(object varField)
		{
			return this.m_oRecordset.get_FieldValueShort(varField);
		} //get_FieldValueShort

		public int get_FieldValueLong(object varField)
		{
			return this.m_oRecordset.get_FieldValueLong(varField);
		} //get_FieldValueLong

		public string ParentIDFieldName
		{
			get
			{
				return this.m_oRecordset.ParentIDFieldName;
			}
		} //ParentIDFieldName

		#endregion

		#region IDisposable Members

		public void Dispose()
		{
			//Call the overloaded Dispose class and
			//pass Enabled/True
			this.Dispose(true);
			GC.SuppressFinalize(this);
		} //Dispose

		/// <summary>
		/// bDisposing is never consulted: the first call always releases the COM reference, and the
		/// m_bDisposed flag makes later calls do nothing.
		/// </summary>
		protected virtual void Dispose(bool bDisposing)
		{
			//only continue if the object is not already disposed
			if(!this.m_bDisposed)
			{
				//Disposed all managed resources by calling the
				//release comobject method that exist in System.Runtime.InteropServices
				if (Marshal.IsComObject(this.m_oRecordset)) Marshal.ReleaseComObject(this.m_oRecordset);

				//set it to null
				this.m_oRecordset = null;

				m_bDisposed = true;
			} //if
		} //Dispose

		#endregion

	}
}
