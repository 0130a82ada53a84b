using System;

namespace Galtarix.RENLETEC.Interop
{
	/// <summary>
	/// Convenience class to eliminate a lot of Marshal.ReleaseComObject(x); x=null;
	/// To use: 
	/// using(new ComDisposer(foo))
	///		{ return ++foo.m_nRefCnt; }
	/// </summary>
    public class ComDisposer : IDisposable
    {
        /// <summary>
        /// The wrapper does not own a reference count of its own. Dispose releases one
        /// runtime-callable-wrapper reference on the object it was given.
        /// </summary>
        object comObject;
        public ComDisposer(object comObject)
        {
            this.comObject = comObject;
        }
        /// <summary>
        /// The wrapped object, late bound as the callers use it.
        /// </summary>
        public dynamic Value => comObject;
        /// <summary>
        /// Dispose does not clear the field, so calling it twice releases the object twice.
        /// </summary>
        public void Dispose()
        {
            if (comObject != null && System.Runtime.InteropServices.Marshal.IsComObject(comObject))
                System.Runtime.InteropServices.Marshal.ReleaseComObject(comObject);
        }
    }

}
