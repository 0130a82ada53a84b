/*
 * Identifies a TotalAgility process by id, name and version. Init sets all three, so an instance
 * made with the empty constructor can be filled in later.
 */
using System;

namespace Galtarix.Connector.TotalAgility.ServiceClient
{
    public class TAProcess : TAIdentity
    {
        public TAProcess()
        {
            
        }

        public TAProcess(string id, string name, double version)
        {
            Init(id, name, version);
        }

        public void Init(string id, string name, double version)
        {
            Id = id;
            Name = name;
            Version = version;
        }
    }
}
