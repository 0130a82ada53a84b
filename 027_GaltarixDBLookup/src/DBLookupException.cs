using System;
using Galtarix.RENLETEC.Error;

namespace Galtarix.DBLookup
{
    /// <summary>
    /// Thrown when the look-up database cannot be opened or read; the message is the resource
    /// string of the error code with the inner exception's message.
    /// </summary>
    [Serializable]
    public class DBLookupException : KfxException
    {
        public enum ErrorsENUM : int
        {
            ConnectionFailed = 1,
            UndefinedConnectionType = 2,
            TableCommandFailed = 3
        }

        public DBLookupException(Exception oExc)
            : this(oExc, ErrorsENUM.ConnectionFailed)
        { }

        public DBLookupException(Exception oExc, ErrorsENUM eError)
            : base(DBLookupRes.cm_strModuleID, null, (int)eError,
            new DBLookupRes().GetString((int)eError),
            KfxResourceManager.GetObjArray(oExc == null ? string.Empty : oExc.Message),
            oExc)
        { }
    }
}
