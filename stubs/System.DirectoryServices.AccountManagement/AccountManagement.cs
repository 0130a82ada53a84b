// Stand-in for System.DirectoryServices.AccountManagement (absent from Mono): the principals of this machine; no directory service can be reached, so domain searches find nothing.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Security.Principal;

namespace System.DirectoryServices.AccountManagement
{
    public enum ContextType { Machine = 0, Domain = 1, ApplicationDirectory = 2 }

    public enum IdentityType { SamAccountName = 0, Name = 1, UserPrincipalName = 2, DistinguishedName = 3, Sid = 4, Guid = 5 }

    public class PrincipalContext : IDisposable
    {
        public ContextType ContextType { get; }
        public string Name { get; }
        public PrincipalContext(ContextType contextType) : this(contextType, Environment.MachineName, null, null) { }
        public PrincipalContext(ContextType contextType, string name, string userName, string password)
        {
            ContextType = contextType;
            Name = name;
        }
        public void Dispose() { }
    }

    public class PrincipalSearchResult<T> : IEnumerable<T>, IDisposable
    {
        readonly List<T> m_items = new List<T>();
        public IEnumerator<T> GetEnumerator() => m_items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => m_items.GetEnumerator();
        public void Dispose() { }
    }

    public abstract class Principal : IDisposable
    {
        public PrincipalContext Context { get; protected set; }
        public string SamAccountName { get; set; }
        public SecurityIdentifier Sid { get; protected set; }
        /// <summary>No directory entry stands behind a principal of this machine.</summary>
        public object GetUnderlyingObject() => null;
        public PrincipalSearchResult<Principal> GetGroups() => new PrincipalSearchResult<Principal>();
        public void Dispose() { }
    }

    public class UserPrincipal : Principal
    {
        public UserPrincipal(PrincipalContext context) { Context = context; }

        /// <summary>The user this process runs as.</summary>
        public static UserPrincipal Current => new UserPrincipal(new PrincipalContext(ContextType.Machine)) { SamAccountName = Environment.UserName };

        /// <summary>A user of this machine by account name; no domain can be searched here.</summary>
        public static UserPrincipal FindByIdentity(PrincipalContext context, IdentityType identityType, string identityValue)
        {
            if (context.ContextType != ContextType.Machine || identityType != IdentityType.SamAccountName)
                return null;
            foreach (string strLine in IO.File.Exists("/etc/passwd") ? IO.File.ReadAllLines("/etc/passwd") : new string[0])
                if (strLine.Split(':')[0] == identityValue)
                    return new UserPrincipal(context) { SamAccountName = identityValue };
            return null;
        }

        public PrincipalSearchResult<Principal> GetAuthorizationGroups() => new PrincipalSearchResult<Principal>();
    }

    public class PrincipalSearcher : IDisposable
    {
        readonly Principal m_oFilter;
        public PrincipalSearcher(Principal queryFilter) { m_oFilter = queryFilter; }
        /// <summary>Only a domain is searched, and none can be reached here.</summary>
        public Principal FindOne() => m_oFilter.Context.ContextType == ContextType.Machine ? UserPrincipal.FindByIdentity(m_oFilter.Context, IdentityType.SamAccountName, m_oFilter.SamAccountName) : null;
        public void Dispose() { }
    }
}
