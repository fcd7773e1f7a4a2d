// Stand-in for .NET Framework's System.DirectoryServices.AccountManagement, which Mono lacks:
// the context, searcher and result types that the parts call, doing the work over System.DirectoryServices.
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;

namespace System.DirectoryServices.AccountManagement
{
    public enum ContextType { Machine = 0, Domain = 1, ApplicationDirectory = 2 }

    [Flags]
    public enum ContextOptions { Negotiate = 1, SimpleBind = 2, SecureSocketLayer = 4, Signing = 8, Sealing = 16, ServerBind = 32 }

    /// <summary>A domain (server[:port] or the machine's own) and a container in it.
    /// Nothing is contacted until a query or a credential check runs.</summary>
    public class PrincipalContext : IDisposable
    {
        private readonly string _name;
        private readonly string _container;
        private readonly AuthenticationTypes _auth;
        private string _domainRoot;
        // The root DSE by its empty name: Mono's DirectoryEntry looks for an entry called "RootDSE" when asked for its properties.
        private const string RootDse = "";

        public PrincipalContext(ContextType contextType) : this(contextType, null, null) { }

        public PrincipalContext(ContextType contextType, string name, string container)
            : this(contextType, name, container, ContextOptions.Negotiate | ContextOptions.Signing | ContextOptions.Sealing) { }

        public PrincipalContext(ContextType contextType, string name, string container, ContextOptions options)
        {
            if (contextType != ContextType.Domain) throw new NotSupportedException("Only ContextType.Domain is available here.");
            _name = string.IsNullOrEmpty(name) ? null : name;
            _container = string.IsNullOrEmpty(container) ? null : container;
            if ((options & ContextOptions.Negotiate) != 0) _auth |= AuthenticationTypes.Secure;
            if ((options & ContextOptions.SecureSocketLayer) != 0) _auth |= AuthenticationTypes.SecureSocketsLayer;
            if ((options & ContextOptions.Signing) != 0) _auth |= AuthenticationTypes.Signing;
            if ((options & ContextOptions.Sealing) != 0) _auth |= AuthenticationTypes.Sealing;
            if ((options & ContextOptions.ServerBind) != 0) _auth |= AuthenticationTypes.ServerBind;
        }

        private string LdapPath(string dn)
        {
            return "LDAP://" + (_name == null ? "" : _name + "/") + dn;
        }

        /// <summary>The domain's default naming context, read once from the root DSE.</summary>
        private string DomainRoot
        {
            get
            {
                if (_domainRoot == null)
                    using (DirectoryEntry rootDse = new DirectoryEntry(LdapPath(RootDse)) { AuthenticationType = _auth })
                        _domainRoot = rootDse.Properties["defaultNamingContext"].Value.ToString();
                return _domainRoot;
            }
        }

        /// <summary>Binds with the given credentials: false when the server refuses them (LDAP result 49).</summary>
        public bool ValidateCredentials(string userName, string password)
        {
            // An empty password would make an unauthenticated bind, which LDAP servers grant to anyone.
            if (string.IsNullOrEmpty(userName) || string.IsNullOrEmpty(password)) return false;
            // A logon name binds as its user's distinguished name: a directory other than Active Directory takes only that.
            if (!userName.Contains("="))
            {
                UserPrincipal user = UserPrincipal.FindByIdentity(this, userName);
                if (user == null) return false;
                userName = user.DistinguishedName;
            }
            try
            {
                using (DirectoryEntry entry = new DirectoryEntry(LdapPath(RootDse), userName, password, _auth))
                    entry.RefreshCache();
                return true;
            }
            catch (Exception ex) when (IsInvalidCredentials(ex))
            {
                return false;
            }
        }

        private static bool IsInvalidCredentials(Exception ex)
        {
            // ADSI on Windows reports ERROR_LOGON_FAILURE; Mono's Novell LDAP client an LdapException with ResultCode 49.
            if (ex is COMException) return ((COMException)ex).ErrorCode == unchecked((int)0x8007052E);
            PropertyInfo resultCode = ex.GetType().GetProperty("ResultCode");
            return resultCode != null && Convert.ToInt32(resultCode.GetValue(ex, null)) == 49;
        }

        /// <summary>Runs an LDAP filter under the context's container (or the whole domain) and wraps the users and groups found.</summary>
        internal PrincipalSearchResult<Principal> Search(string filter, bool wholeDomain, bool firstOnly)
        {
            List<Principal> found = new List<Principal>();
            using (DirectoryEntry root = new DirectoryEntry(LdapPath(wholeDomain || _container == null ? DomainRoot : _container)) { AuthenticationType = _auth })
            // Every property and a subtree search are the searcher's defaults (Mono's constructor refuses a null property list).
            using (DirectorySearcher searcher = new DirectorySearcher(root, filter))
            {
                if (firstOnly) searcher.SizeLimit = 1;
                using (SearchResultCollection results = searcher.FindAll())
                    foreach (SearchResult result in results)
                    {
                        Principal principal = Principal.FromResult(this, result);
                        if (principal != null) found.Add(principal);
                    }
            }
            return new PrincipalSearchResult<Principal>(found);
        }

        /// <summary>A value for an LDAP filter, escaped as RFC 4515 asks.</summary>
        internal static string Escape(string value)
        {
            StringBuilder sb = new StringBuilder();
            foreach (char c in value)
                sb.Append(c == '\\' || c == '*' || c == '(' || c == ')' || c == '\0' ? "\\" + ((int)c).ToString("x2") : c.ToString());
            return sb.ToString();
        }

        public void Dispose() { }
    }

    /// <summary>Principals found by a search.</summary>
    public class PrincipalSearchResult<T> : IEnumerable<T>, IDisposable
    {
        private readonly List<T> _items;

        internal PrincipalSearchResult(List<T> items)
        {
            _items = items;
        }

        public IEnumerator<T> GetEnumerator() { return _items.GetEnumerator(); }

        IEnumerator IEnumerable.GetEnumerator() { return _items.GetEnumerator(); }

        public void Dispose() { }
    }

    /// <summary>Finds every principal of the query filter's kind (user or group) in the filter's context.</summary>
    public class PrincipalSearcher : IDisposable
    {
        private readonly Principal _queryFilter;

        public PrincipalSearcher(Principal queryFilter)
        {
            _queryFilter = queryFilter;
        }

        public PrincipalSearchResult<Principal> FindAll()
        {
            return _queryFilter.Context.Search(_queryFilter.ClassFilter, false, false);
        }

        public void Dispose() { }
    }
}
