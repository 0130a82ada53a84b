// Stand-in for the JRO JetEngine (Jet replication objects): no Jet here, so compacting writes the
// source database file, as it is, to the file that the destination connection string names.
using System;
using System.IO;
using System.Runtime.InteropServices;

namespace Galtarix.MSJRO.Interop
{
    [ComImport, Guid("9F63D980-FF25-11D1-BB6F-00C04FAE22DA"), CoClass(typeof(JetEngineClass))]
    public interface JetEngine
    {
        void CompactDatabase(string SourceConnection, string Destconnection);
    }

    [ProgId("JRO.JetEngine")]
    public class JetEngineClass : JetEngine
    {
        /// <summary>Copies the database of the source connection to a new file; the destination must not exist.</summary>
        public void CompactDatabase(string SourceConnection, string Destconnection)
        {
            File.Copy(DataSource(SourceConnection), DataSource(Destconnection), false);
        }

        static string DataSource(string strConnection)
        {
            foreach (string strPart in strConnection.Split(';'))
            {
                int i = strPart.IndexOf('=');
                if (i > 0 && string.Compare(strPart.Substring(0, i).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase) == 0)
                    return strPart.Substring(i + 1).Trim();
            }
            throw new ArgumentException("The connection string names no Data Source.", "strConnection");
        }
    }
}
