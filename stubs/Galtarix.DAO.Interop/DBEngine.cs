// Stand-in for the DAO (Jet) engine: no Jet here, so a database it creates is an empty file of that name.
using System.Collections.Generic;
using System.IO;

namespace Galtarix.DAO.Interop
{
    public class DBEngine
    {
        private readonly List<Workspace> m_oWorkspaces = new List<Workspace> { new Workspace() };

        public IList<Workspace> Workspaces
        {
            get { return m_oWorkspaces; }
        }
    }

    public class Workspace
    {
        /// <summary>Creates the database file; the connect string (locale, password) has no effect here.</summary>
        public Database CreateDatabase(string strName, string strConnect)
        {
            File.WriteAllBytes(strName, new byte[0]);
            return new Database(strName);
        }
    }

    public class Database
    {
        public Database(string strName)
        {
            Name = strName;
        }

        public string Name { get; private set; }

        public void Close()
        {
        }
    }
}
