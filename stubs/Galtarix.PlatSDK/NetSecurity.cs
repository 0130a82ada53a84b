// Stand-in for the native platform security library: the local machine's domain, users and groups, read from /etc/passwd and /etc/group.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;

namespace Galtarix.PlatSDK
{
    public interface INetUser
    {
        string Name { get; set; }
        string FullName { get; set; }
        string Description { get; set; }
        string LogonDomain { get; set; }
        string SID { get; set; }
    }

    [ComImport, Guid("3A6C1E20-6B1F-4C7A-9E51-0D2C4B7A1101"), CoClass(typeof(NetUserClass))]
    public interface NetUser : INetUser { }

    public class NetUserClass : NetUser
    {
        public string Name { get; set; } = "";
        public string FullName { get; set; } = "";
        public string Description { get; set; } = "";
        public string LogonDomain { get; set; } = "";
        public string SID { get; set; } = "";
    }

    public interface INetGroup
    {
        string Name { get; set; }
        string Description { get; set; }
    }

    [ComImport, Guid("3A6C1E20-6B1F-4C7A-9E51-0D2C4B7A1102"), CoClass(typeof(NetGroupClass))]
    public interface NetGroup : INetGroup { }

    public class NetGroupClass : NetGroup
    {
        public string Name { get; set; } = "";
        public string Description { get; set; } = "";
    }

    public interface INetDomain
    {
        string Name { get; }
        string SID { get; }
    }

    [ComImport, Guid("3A6C1E20-6B1F-4C7A-9E51-0D2C4B7A1103"), CoClass(typeof(NetDomainClass))]
    public interface NetDomain : INetDomain { }

    public class NetDomainClass : NetDomain
    {
        public string Name { get; internal set; } = "";
        public string SID { get; internal set; } = "";
    }

    /// <summary>A collection of Net* objects; a domain collection is also keyed by SID.</summary>
    public class NetCollection<T> : IEnumerable
    {
        protected readonly List<T> m_items = new List<T>();
        public int Count => m_items.Count;
        public void Add(T item) => m_items.Add(item);
        public IEnumerator GetEnumerator() => m_items.GetEnumerator();
    }

    [ComImport, Guid("3A6C1E20-6B1F-4C7A-9E51-0D2C4B7A1104"), CoClass(typeof(NetUserCollClass))]
    public interface NetUserColl : IEnumerable
    {
        int Count { get; }
        void Add(NetUser item);
    }

    public class NetUserCollClass : NetCollection<NetUser>, NetUserColl { }

    [ComImport, Guid("3A6C1E20-6B1F-4C7A-9E51-0D2C4B7A1105"), CoClass(typeof(NetGroupCollClass))]
    public interface NetGroupColl : IEnumerable
    {
        int Count { get; }
        void Add(NetGroup item);
    }

    public class NetGroupCollClass : NetCollection<NetGroup>, NetGroupColl { }

    [ComImport, Guid("3A6C1E20-6B1F-4C7A-9E51-0D2C4B7A1106"), CoClass(typeof(NetDomainCollClass))]
    public interface NetDomainColl : IEnumerable
    {
        int Count { get; }
        void Add(NetDomain item);
        /// <summary>The domain with this SID.</summary>
        NetDomain Item(string strSID);
    }

    public class NetDomainCollClass : NetCollection<NetDomain>, NetDomainColl
    {
        public NetDomain Item(string strSID) => m_items.Find(d => string.Equals(d.SID, strSID, StringComparison.OrdinalIgnoreCase));
    }

    /// <summary>The security objects of this machine: one local domain, its users and groups.</summary>
    [ComImport, Guid("3A6C1E20-6B1F-4C7A-9E51-0D2C4B7A1107"), CoClass(typeof(NetSecurityClass))]
    public interface NetSecurity
    {
        NetDomainColl GetNetDomains();
        NetUserColl GetNetUsers(string strDomain);
        NetGroupColl GetNetLocalGroups();
        NetUserColl GetNetLocalGroupMembers(NetGroup oGroup);
        NetGroupColl GetNetUserLocalGroups(NetUser oUser);
    }

    public class NetSecurityClass : NetSecurity
    {
        const string PasswdFile = "/etc/passwd";
        const string GroupFile = "/etc/group";

        /// <summary>The machine's own domain, with a SID made from its name.</summary>
        public NetDomainColl GetNetDomains()
        {
            var oDomains = new NetDomainCollClass();
            uint hash = 2166136261;
            foreach (char c in Environment.MachineName.ToUpperInvariant())
                hash = (hash ^ c) * 16777619;
            oDomains.Add(new NetDomainClass { Name = Environment.MachineName, SID = "S-1-5-21-" + hash + "-" + (hash >> 7) + "-" + (hash >> 13) });
            return oDomains;
        }

        /// <summary>The users of this machine (strDomain is ignored: there is only the local one).</summary>
        public NetUserColl GetNetUsers(string strDomain)
        {
            var oUsers = new NetUserCollClass();
            foreach (string[] f in Entries(PasswdFile))
                if (f.Length > 4)
                    oUsers.Add(new NetUserClass { Name = f[0], FullName = f[4].Split(',')[0], LogonDomain = "\\\\" + Environment.MachineName });
            return oUsers;
        }

        public NetGroupColl GetNetLocalGroups()
        {
            var oGroups = new NetGroupCollClass();
            foreach (string[] f in Entries(GroupFile))
                oGroups.Add(new NetGroupClass { Name = f[0] });
            return oGroups;
        }

        /// <summary>The users listed in the group, and those whose primary group it is.</summary>
        public NetUserColl GetNetLocalGroupMembers(NetGroup oGroup)
        {
            var oUsers = new NetUserCollClass();
            foreach (NetUser oUser in GetNetUsers(null))
                if (IsMember(oUser.Name, oGroup.Name))
                    oUsers.Add(oUser);
            return oUsers;
        }

        public NetGroupColl GetNetUserLocalGroups(NetUser oUser)
        {
            var oGroups = new NetGroupCollClass();
            foreach (NetGroup oGroup in GetNetLocalGroups())
                if (IsMember(oUser.Name, oGroup.Name))
                    oGroups.Add(oGroup);
            return oGroups;
        }

        static bool IsMember(string strUser, string strGroup)
        {
            string strGid = null;
            foreach (string[] g in Entries(GroupFile))
            {
                if (g[0] != strGroup) continue;
                strGid = g.Length > 2 ? g[2] : null;
                if (g.Length > 3 && Array.IndexOf(g[3].Split(','), strUser) >= 0)
                    return true;
            }
            foreach (string[] u in Entries(PasswdFile))
                if (u[0] == strUser && u.Length > 3 && u[3] == strGid)
                    return true;
            return false;
        }

        static IEnumerable<string[]> Entries(string strFile)
        {
            if (!File.Exists(strFile))
                yield break;
            foreach (string strLine in File.ReadAllLines(strFile))
                if (strLine.Length > 0 && !strLine.StartsWith("#"))
                    yield return strLine.Split(':');
        }
    }
}
