using System;
using System.Runtime.InteropServices;
using Galtarix.IKdoLib;
namespace Galtarix.CaptureDataObjects
{
	/// <summary>
	/// Class is a CaptureDataObjects COM wrapper around IKdoParameter.
	/// </summary>
	public class KcParameter : IKdoParameter, IDisposable
	{	
		#region Data Members

		private IKdoParameter m_oParam;
		private bool m_bDisposed = false;

		#endregion
	
		#region Operations

		/// <summary>
		/// Stores the caller's COM reference without adding one, so Dispose releases the same
		/// runtime callable wrapper the caller holds; the caller's reference is unusable
		/// afterwards.
		/// </summary>
		public KcParameter(ref IKdoParameter oParam)
		{
			this.m_oParam = oParam;
		} //KcParameter

		public KcParameter(ref KdoParameter oParam)
		{
			this.m_oParam = oParam;
		} //KcParameter

		#endregion		

		#region Properties
	
		public string Name
		{
			get
			{
				return this.m_oParam.Name;
			}
			set
			{
				this.m_oParam.Name = value;
			}
		} //Name

		public object Value
		{
			get
			{
				return this.m_oParam.Value;
			}
			set
			{
				this.m_oParam.Value = value;
			}
		} //Value

		public int Length
		{
			get
			{
				return this.m_oParam.Length;
			}
			set
			{
				this.m_oParam.Length = value;
			}
		} //Length

		public KfxDataType DataType
		{
			get
			{
				return this.m_oParam.DataType;
			}
			set
			{
				this.m_oParam.DataType = value;
			}
		} //DataType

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
		/// The flag makes a second Dispose do nothing. Once disposed, the field is null, so every
		/// property throws NullReferenceException.
		/// </summary>
		protected virtual void Dispose(bool bDisposing)
		{
			//only continue if the object is not already disposed
			if(!this.m_bDisposed)
			{
				//Disposed all managed resources by calling the
				//release comobject method that exist in System.Runtime.InteropServices
				if (Marshal.IsComObject(this.m_oParam)) Marshal.ReleaseComObject(this.m_oParam);

				//set it to null
				this.m_oParam = null;

				m_bDisposed = true;
			} //if
		} //Dispose

		#endregion
	}//KcParameter
}
