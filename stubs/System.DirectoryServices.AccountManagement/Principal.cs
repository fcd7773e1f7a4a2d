// Stand-in for .NET Framework's System.DirectoryServices.AccountManagement, which Mono lacks:
// the user and group principals that the parts call, read from directory search results.
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace System.DirectoryServices.AccountManagement
{
    public enum GroupScope { Local = 0, Global = 1, Universal = 2 }

    /// <summary>A user or group in the directory, as one search found it.</summary>
    public abstract class Principal
    {
        internal const string UserFilter = "(&(objectCategory=person)(objectClass=user))";
        internal const string GroupFilter = "(objectClass=group)";

        protected Principal(PrincipalContext context)
        {
            Context = context;
        }

        internal PrincipalContext Context { get; private set; }

        /// <summary>The LDAP filter that selects this kind of principal.</summary>
        internal abstract string ClassFilter { get; }

        public string SamAccountName { get; private set; }
        public string Name { get; private set; }
        public string DistinguishedName { get; private set; }
        public Guid? Guid { get; private set; }

        /// <summary>Wraps a search result as a UserPrincipal or GroupPrincipal; Nothing for any other class (computers, contacts).</summary>
        internal static Principal FromResult(PrincipalContext context, SearchResult result)
        {
            Principal principal;
            if (HasValue(result, "objectClass", "group")) principal = new GroupPrincipal(context);
            else if (HasValue(result, "objectClass", "user") && !HasValue(result, "objectClass", "computer")) principal = new UserPrincipal(context);
            else return null;
            principal.SamAccountName = (string)Value(result, "sAMAccountName");
            principal.Name = (string)Value(result, "name");
            principal.DistinguishedName = (string)Value(result, "distinguishedName");
            // objectGUID is binary; Mono's searcher hands every value over as text, so there it stays Nothing.
            byte[] guid = Value(result, "objectGUID") as byte[];
            if (guid != null && guid.Length == 16) principal.Guid = new Guid(guid);
            principal.Load(result);
            return principal;
        }

        /// <summary>Reads the members that belong to the derived kind.</summary>
        internal abstract void Load(SearchResult result);

        internal static object Value(SearchResult result, string attribute)
        {
            return result.Properties.Contains(attribute) && result.Properties[attribute].Count > 0 ? result.Properties[attribute][0] : null;
        }

        private static bool HasValue(SearchResult result, string attribute, string value)
        {
            if (!result.Properties.Contains(attribute)) return false;
            foreach (object v in (IEnumerable)result.Properties[attribute])
                if (string.Equals(Convert.ToString(v), value, StringComparison.OrdinalIgnoreCase)) return true;
            return false;
        }

        /// <summary>The first principal of the filter's kind whose sAMAccountName is the identity, searched in the context's container.</summary>
        internal static Principal FindBySamAccountName(PrincipalContext context, string classFilter, string identity)
        {
            foreach (Principal found in context.Search("(&" + classFilter + "(sAMAccountName=" + PrincipalContext.Escape(identity) + "))", false, true))
                return found;
            return null;
        }
    }

    public class UserPrincipal : Principal
    {
        public UserPrincipal(PrincipalContext context) : base(context) { }

        internal override string ClassFilter { get { return UserFilter; } }

        public string EmailAddress { get; private set; }

        /// <summary>False when userAccountControl carries ACCOUNTDISABLE (2); Nothing when the entry has no userAccountControl.</summary>
        public bool? Enabled { get; private set; }

        internal override void Load(SearchResult result)
        {
            EmailAddress = (string)Value(result, "mail");
            object control = Value(result, "userAccountControl");
            if (control != null) Enabled = (Convert.ToInt32(control) & 2) == 0;
        }

        public static UserPrincipal FindByIdentity(PrincipalContext context, string identityValue)
        {
            return (UserPrincipal)FindBySamAccountName(context, UserFilter, identityValue);
        }

        /// <summary>The security groups that the user belongs to, directly or through nested groups, anywhere in the domain.
        /// The primary group (normally Domain Users) is held by primaryGroupID, not by membership, and is not listed.</summary>
        public PrincipalSearchResult<Principal> GetAuthorizationGroups()
        {
            // Followed here a level a search: a directory other than Active Directory lacks its in-chain matching rule (1.2.840.113556.1.4.1941).
            List<Principal> groups = new List<Principal>();
            List<string> members = new List<string> { DistinguishedName };
            for (int i = 0; i < members.Count; i++)
                foreach (Principal group in Context.Search("(&" + GroupFilter + "(groupType:1.2.840.113556.1.4.803:=2147483648)(member="
                    + PrincipalContext.Escape(members[i]) + "))", true, false))
                    if (!members.Contains(group.DistinguishedName, StringComparer.OrdinalIgnoreCase)) { members.Add(group.DistinguishedName); groups.Add(group); }
            return new PrincipalSearchResult<Principal>(groups);
        }
    }

    public class GroupPrincipal : Principal
    {
        public GroupPrincipal(PrincipalContext context) : base(context) { }

        internal override string ClassFilter { get { return GroupFilter; } }

        /// <summary>From groupType: 4 domain local, 8 universal, 2 global.</summary>
        public GroupScope? GroupScope { get; private set; }

        internal override void Load(SearchResult result)
        {
            object type = Value(result, "groupType");
            if (type == null) return;
            int groupType = Convert.ToInt32(type);
            if ((groupType & 4) != 0) GroupScope = AccountManagement.GroupScope.Local;
            else if ((groupType & 8) != 0) GroupScope = AccountManagement.GroupScope.Universal;
            else if ((groupType & 2) != 0) GroupScope = AccountManagement.GroupScope.Global;
        }

        public static GroupPrincipal FindByIdentity(PrincipalContext context, string identityValue)
        {
            return (GroupPrincipal)FindBySamAccountName(context, GroupFilter, identityValue);
        }

        /// <summary>The users and groups that are direct members of the group, anywhere in the domain.</summary>
        public PrincipalSearchResult<Principal> GetMembers()
        {
            return Context.Search("(&(memberOf=" + PrincipalContext.Escape(DistinguishedName) + ")(|" + UserFilter + GroupFilter + "))", true, false);
        }
    }
}
