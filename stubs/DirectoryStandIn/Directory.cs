// Stand-in for Active Directory (System.DirectoryServices.AccountManagement and .ActiveDirectory),
// which can't be had on Linux. Only the members the web application (014 DalroVex) calls.
// Users, groups, domain and trusts come from the JSON file named by the "DirectoryStandIn" key of
// appsettings.json in the current folder, e.g.
// { "Domain": "PLANT", "Trusts": ["LAB"], "Groups": ["QA"],
//   "Users": [ { "SamAccountName": "op1", "Password": "pw", "DisplayName": "Op One", "Groups": ["QA"] } ] }
using System.Text.Json;
using System.Text.Json.Nodes;

namespace DirectoryStandIn
{
    internal static class DirectoryFile
    {
        public static JsonNode Load()
        {
            var settings = JsonNode.Parse(File.ReadAllText(Path.Combine(Directory.GetCurrentDirectory(), "appsettings.json")));
            string file = settings?["DirectoryStandIn"]?.GetValue<string>();
            if (string.IsNullOrEmpty(file)) throw new InvalidOperationException("appsettings.json names no DirectoryStandIn file");
            return JsonNode.Parse(File.ReadAllText(Path.Combine(Directory.GetCurrentDirectory(), file)));
        }

        public static IEnumerable<string> Strings(JsonNode node) =>
            node is JsonArray a ? a.Select(x => x.GetValue<string>()) : Enumerable.Empty<string>();

        public static JsonNode FindUser(string name) =>
            (Load()["Users"] as JsonArray ?? new JsonArray())
                .FirstOrDefault(u => string.Equals(u["SamAccountName"]?.GetValue<string>(), name, StringComparison.OrdinalIgnoreCase));
    }
}

namespace System.DirectoryServices.AccountManagement
{
    using DirectoryStandIn;

    public enum ContextType { Machine, Domain, ApplicationDirectory }
    public enum IdentityType { SamAccountName, Name, UserPrincipalName, DistinguishedName, Sid, Guid }

    public class PrincipalContext : IDisposable
    {
        public ContextType ContextType { get; }
        public string Name { get; }
        public PrincipalContext(ContextType contextType) : this(contextType, null) { }
        public PrincipalContext(ContextType contextType, string name) { ContextType = contextType; Name = name; }

        /// <summary>
        /// The password is checked against the Password of the matching user in the directory JSON
        /// file, and the user name is matched ignoring case. The context's type and name are not
        /// read. The library checks credentials against the machine or domain store.
        /// </summary>
        public bool ValidateCredentials(string userName, string password)
        {
            JsonNode user = DirectoryFile.FindUser(userName);
            return user != null && user["Password"]?.GetValue<string>() == password;
        }

        public void Dispose() { }
    }

    public class Principal : IDisposable
    {
        public PrincipalContext Context { get; internal set; }
        public string Name { get; internal set; }
        public string SamAccountName { get; internal set; }
        public void Dispose() { }
    }

    public class GroupPrincipal : Principal
    {
        public static GroupPrincipal FindByIdentity(PrincipalContext context, string identityValue)
        {
            string name = DirectoryFile.Strings(DirectoryFile.Load()["Groups"])
                .FirstOrDefault(g => string.Equals(g, identityValue, StringComparison.OrdinalIgnoreCase));
            return name == null ? null : new GroupPrincipal { Context = context, Name = name, SamAccountName = name };
        }
    }

    public class UserPrincipal : Principal
    {
        private List<string> groups = new List<string>();
        public string DisplayName { get; private set; }

        /// <summary>
        /// identityType is ignored, and only SamAccountName is matched. The library looks the value
        /// up by the kind of identity given.
        /// </summary>
        public static UserPrincipal FindByIdentity(PrincipalContext context, IdentityType identityType, string identityValue)
        {
            JsonNode user = DirectoryFile.FindUser(identityValue);
            if (user == null) return null;
            string sam = user["SamAccountName"].GetValue<string>();
            return new UserPrincipal
            {
                Context = context,
                SamAccountName = sam,
                Name = user["Name"]?.GetValue<string>() ?? sam,
                DisplayName = user["DisplayName"]?.GetValue<string>() ?? sam,
                groups = DirectoryFile.Strings(user["Groups"]).ToList()
            };
        }

        public PrincipalSearchResult<Principal> GetGroups() =>
            new PrincipalSearchResult<Principal>(groups.Select(g => (Principal)new GroupPrincipal { Context = Context, Name = g, SamAccountName = g }));

        public bool IsMemberOf(GroupPrincipal group) =>
            groups.Any(g => string.Equals(g, group.Name, StringComparison.OrdinalIgnoreCase));
    }

    public class PrincipalSearchResult<T> : List<T>, IDisposable
    {
        public PrincipalSearchResult(IEnumerable<T> items) : base(items) { }
        public void Dispose() { }
    }
}

namespace System.DirectoryServices.ActiveDirectory
{
    using DirectoryStandIn;

    public class Domain : IDisposable
    {
        public string Name { get; }
        internal Domain(string name) { Name = name; }

        public static Domain GetCurrentDomain()
        {
            string name = DirectoryFile.Load()["Domain"]?.GetValue<string>();
            if (string.IsNullOrEmpty(name)) throw new ActiveDirectoryObjectNotFoundException("Current security context is not associated with an Active Directory domain or forest.");
            return new Domain(name);
        }

        public TrustRelationshipInformationCollection GetAllTrustRelationships() =>
            new TrustRelationshipInformationCollection(DirectoryFile.Strings(DirectoryFile.Load()["Trusts"])
                .Select(t => new TrustRelationshipInformation(Name, t)));

        public void Dispose() { }
    }

    public class Forest : IDisposable
    {
        public DomainCollection Domains { get; }
        private Forest(DomainCollection domains) { Domains = domains; }

        /// <summary>
        /// The forest holds only the current domain. In the library Domains lists every domain in
        /// the forest.
        /// </summary>
        public static Forest GetCurrentForest() => new Forest(new DomainCollection(new[] { Domain.GetCurrentDomain() }));

        public void Dispose() { }
    }

    public class DomainCollection : List<Domain>
    {
        public DomainCollection(IEnumerable<Domain> items) : base(items) { }
    }

    public class TrustRelationshipInformation
    {
        public string SourceName { get; }
        public string TargetName { get; }
        internal TrustRelationshipInformation(string source, string target) { SourceName = source; TargetName = target; }
    }

    public class TrustRelationshipInformationCollection : List<TrustRelationshipInformation>
    {
        public TrustRelationshipInformationCollection(IEnumerable<TrustRelationshipInformation> items) : base(items) { }
    }

    public class ActiveDirectoryObjectNotFoundException : Exception
    {
        public ActiveDirectoryObjectNotFoundException(string message) : base(message) { }
    }
}
