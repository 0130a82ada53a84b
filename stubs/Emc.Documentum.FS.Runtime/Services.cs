// Stand-in for the DFS services (object, query, version control, lifecycle, virtual document, workflow, repository inquiry), run on the local repository.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.ServiceModel;
using Emc.Documentum.FS.DataModel.Core;
using Emc.Documentum.FS.DataModel.Core.Bpm;
using Emc.Documentum.FS.DataModel.Core.Content;
using Emc.Documentum.FS.DataModel.Core.Context;
using Emc.Documentum.FS.DataModel.Core.Lifecycle;
using Emc.Documentum.FS.DataModel.Core.Properties;
using Emc.Documentum.FS.DataModel.Core.Query;
using Emc.Documentum.FS.Runtime;
using Emc.Documentum.FS.Runtime.Context;

namespace Emc.Documentum.FS.Services.Core
{
    /// <summary>
    /// Declares the service interfaces with only the operations implemented here, so
    /// IObjectService, for example, has no Copy, which the DFS object service offers. One class
    /// serves all of the interfaces against the local docbase. Each operation runs its work inside
    /// Session: it opens the docbase, authenticates the user, runs the work and then saves if
    /// asked. A fault thrown by the work skips the save, so the changes made so far are dropped
    /// with the in-memory docbase.
    /// </summary>
    public interface IObjectService
    {
        DataPackage Create(DataPackage dataPackage, OperationOptions options);
        DataPackage Get(ObjectIdentitySet forObjects, OperationOptions options);
        DataPackage Update(DataPackage dataPackage, OperationOptions options);
        void Delete(ObjectIdentitySet forObjects, OperationOptions options);
        DataPackage Move(ObjectIdentitySet fromObjects, ObjectLocation sourceLocation, ObjectLocation targetLocation, DataPackage modifyObjects, OperationOptions options);
    }

    public interface IQueryService
    {
        QueryResult Execute(PassthroughQuery query, QueryExecution execution, OperationOptions options);
    }

    public interface IVersionControlService
    {
        List<CheckoutInfo> GetCheckoutInfo(ObjectIdentitySet objectIdentitySet);
        DataPackage Checkout(ObjectIdentitySet objectIdentitySet, OperationOptions options);
        DataPackage Checkin(DataPackage dataPackage, VersionStrategy versionStrategy, bool isRetainLock, List<string> symbolicLabels, OperationOptions options);
        void CancelCheckout(ObjectIdentitySet objectIdentitySet);
        List<VersionInfo> GetVersionInfo(ObjectIdentitySet objectIdentitySet);
        DataPackage GetCurrent(ObjectIdentitySet objectIdentitySet, OperationOptions options);
    }

    public interface IRepositoryInquiryService
    {
        List<Repository> GetRepositoryList(OperationOptions options);
    }
}

namespace Emc.Documentum.FS.Services.Core.Lifecycle
{
    public interface ILifecycleService
    {
        void Attach(List<AttachLifecycleInfo> attachLifecycleInfoList, OperationOptions options);
        void Execute(List<LifecycleOperation> lifecycleOperations, OperationOptions options);
    }
}

namespace Emc.Documentum.FS.Services.Core.Vdm
{
    /// <summary>
    /// Declares no operations in this stub, unlike the DFS virtual document service, which has its
    /// own operations. Here, virtual-document children are linked instead through a
    /// "virtual_document"/"child" relationship sent to Create or Update.
    /// </summary>
    public interface IVirtualDocumentService { }
}

namespace Emc.Documentum.FS.Services.Bpm
{
    public interface IWorkflowService
    {
        ProcessInfo GetProcessInfo(ObjectIdentity process);
        ObjectIdentity StartProcess(ProcessInfo processInfo);
    }
}

namespace Emc.Documentum.FS.Services
{
    using Emc.Documentum.FS.Services.Core;
    using Emc.Documentum.FS.Services.Core.Lifecycle;
    using Emc.Documentum.FS.Services.Core.Vdm;
    using Emc.Documentum.FS.Services.Bpm;

    internal sealed class RepositoryInquiryService : IRepositoryInquiryService
    {
        public List<Repository> GetRepositoryList(OperationOptions options) => Docbase.Names().Select(n => new Repository { Name = n }).ToList();
    }

    /// <summary>
    /// The services of one service context. Each call opens the docbase named by the context's repository identity, checks the
    /// user's login name and password against its dm_user objects, and saves what it changed.
    /// </summary>
    internal sealed class RepositoryService : IObjectService, IQueryService, IVersionControlService, ILifecycleService, IVirtualDocumentService, IWorkflowService
    {
        private readonly IServiceContext _context;
        private readonly string _module;
        private readonly DocumentumMtomMessageEncoder _encoder;

        public RepositoryService(IServiceContext context, string module, DocumentumMtomMessageEncoder encoder)
        {
            _context = context;
            _module = module;
            _encoder = encoder;
        }

        private T Session<T>(string docbase, bool save, Func<Docbase, string, T> work)
        {
            lock (Docbase.Sync)
            {
                RepositoryIdentity id = _context?.Identities.OfType<RepositoryIdentity>().FirstOrDefault(i => docbase == null || string.Equals(i.RepositoryName, docbase, StringComparison.OrdinalIgnoreCase));
                if (id == null) throw new FaultException("[DM_SESSION_E_AUTH_FAIL]error:  \"No identity for the repository " + docbase + ".\"");
                Docbase repo = Docbase.Open(id.RepositoryName);
                DmObject user = repo.Objects.FirstOrDefault(o => o.Type == "dm_user" && string.Equals(o.Value("user_login_name"), id.UserName, StringComparison.OrdinalIgnoreCase));
                if (user == null || user.Value("user_password") != (id.Password ?? ""))
                    throw new FaultException("[DM_SESSION_E_AUTH_FAIL]error:  \"Authentication failed for user " + id.UserName + " with docbase " + repo.Name + ".\"");
                T result = work(repo, user.Value("user_name"));
                if (save) repo.Save();
                return result;
            }
        }

        /// <summary>
        /// Operations that pass no repository name run on the docbase of the context's first
        /// repository identity. The repository names carried in object identities and data objects
        /// are ignored, whereas DFS directs each object to the repository named in its identity.
        /// </summary>
        private void Session(bool save, Action<Docbase, string> work) => Session<object>(null, save, (r, u) => { work(r, u); return null; });

        // ---- data objects ----

        private static string IdOf(ObjectIdentity identity) => identity?.Id ?? throw new FaultException("[DM_API_E_BADID]error:  \"Bad ID given.\"");

        /// <summary>
        /// Returns every attribute and no content, whatever property or content profiles the
        /// options or the context hold, because OperationOptions are ignored throughout this stub.
        /// DFS shapes a returned data object by those profiles.
        /// </summary>
        private static DataObject ToDataObject(Docbase repo, DmObject o)
        {
            var d = new DataObject { Identity = new ObjectIdentity(new ObjectId(o.Id), repo.Name), Type = o.Type };
            var rec = new ObjectRec(o, repo.TypeOf(o));
            foreach (string name in rec.Names)
                if (rec.TryGet(name, out Val v)) d.Properties.Properties.Add(ToProperty(name, v));
            return d;
        }

        internal static Property ToProperty(string name, Val v)
        {
            Property p;
            if (v.Repeating)
            {
                switch (v.Type)
                {
                    case 0: p = new BooleanArrayProperty { Values = v.Values.Cast<bool>().ToList() }; break;
                    case 1: case 5: p = new NumberArrayProperty { Values = v.Values.ToList() }; break;
                    case 4: p = new DateArrayProperty { Values = v.Values.Cast<DateTime>().ToList() }; break;
                    default: p = new StringArrayProperty { Values = v.Values.Select(x => Convert.ToString(x, CultureInfo.InvariantCulture)).ToList() }; break;
                }
            }
            else
            {
                object x = v.Values.FirstOrDefault();
                switch (v.Type)
                {
                    case 0: p = new BooleanProperty { Value = x is bool b && b }; break;
                    case 1: case 5: p = new NumberProperty { Item = x }; break;
                    case 4: p = new DateProperty { Value = x is DateTime dt ? dt : DateTime.MinValue }; break;
                    default: p = new StringProperty { Value = Convert.ToString(x, CultureInfo.InvariantCulture) }; break;
                }
            }
            p.Name = name;
            return p;
        }

        /// <summary>Writes the properties sent by a client into the object, converted to the types of its attributes.</summary>
        private static void Apply(Docbase repo, DmObject o, PropertySet properties)
        {
            TypeDef type = repo.TypeOf(o);
            foreach (Property p in properties?.Properties ?? new List<Property>())
            {
                if (p.Name == "r_object_id" || p.Name == "r_object_type") continue;
                AttrDef a = type.Find(p.Name) ?? throw new FaultException("[DM_API_E_BADATTRNAME]error:  \"Bad attribute name '" + p.Name + "' for document/object of type " + o.Type + ".\"");
                o.Attrs[a.Name] = p.Raw().Select(v => Docbase.ToStored(a, v, o.Type)).ToList();
            }
        }

        private void Relate(Docbase repo, DmObject o, IEnumerable<Relationship> relationships)
        {
            foreach (ReferenceRelationship r in (relationships ?? Enumerable.Empty<Relationship>()).OfType<ReferenceRelationship>())
            {
                string target = IdOf(r.Target);
                if (r.Name == "folder" && r.TargetRole == "parent")
                {
                    DmObject folder = repo.Get(target);
                    if (!repo.IsA(folder.Type, "dm_folder")) throw new FaultException("[DM_SYSOBJECT_E_CANT_LINK_TO_NONFOLDER]error:  \"Cannot link to " + target + ": it is not a folder.\"");
                    if (!o.Values("i_folder_id").Contains(folder.Id)) o.Attrs["i_folder_id"] = o.Values("i_folder_id").Concat(new[] { folder.Id }).ToList();
                }
                else if (r.Name == "virtual_document" && r.TargetRole == "child")
                {
                    repo.Get(target);
                    if (!repo.Objects.Any(c => c.Type == "dmr_containment" && c.Value("parent_id") == o.Id && c.Value("component_id") == target))
                    {
                        var c = new DmObject { Id = repo.NewId("dmr_containment"), Type = "dmr_containment" };
                        c.Set("parent_id", o.Id);
                        c.Set("component_id", target);
                        repo.Objects.Add(c);
                        o.Set("r_is_virtual_doc", "1");
                    }
                }
                else throw new FaultException("[DM_API_E_BADRELATION]error:  \"Relationship " + r.Name + "/" + r.TargetRole + " is not supported.\"");
            }
        }

        /// <summary>A folder's path is its parent's path and its name; a name is unique in its folder.</summary>
        private static void SetFolderPath(Docbase repo, DmObject o)
        {
            if (!repo.IsA(o.Type, "dm_folder")) return;
            string name = o.Value("object_name");
            if (repo.IsA(o.Type, "dm_cabinet")) { o.Set("r_folder_path", "/" + name); return; }
            string parent = o.Values("i_folder_id").FirstOrDefault();
            if (parent == null) throw new FaultException("[DM_FOLDER_E_MUST_HAVE_PARENT]error:  \"A folder must be linked to a cabinet or folder.\"");
            string path = repo.Get(parent).Value("r_folder_path") + "/" + name;
            if (repo.Objects.Any(x => x != o && x.Values("r_folder_path").Any(p => string.Equals(p, path, StringComparison.OrdinalIgnoreCase))))
                throw new FaultException("[DM_FOLDER_E_PATH_EXISTS]error:  \"The path " + path + " already exists.\"");
            o.Set("r_folder_path", path);
        }

        private void StoreContents(Docbase repo, DmObject o, List<Content> contents, bool replace)
        {
            if (contents == null || contents.Count == 0) return;
            Directory.CreateDirectory(Path.Combine(repo.Folder, "content"));
            if (replace) o.Contents.Clear();
            foreach (Content c in contents)
            {
                byte[] bytes;
                if (c is BinaryContent b) bytes = _encoder != null ? _encoder.Encode(b.Value) : b.Value;
                else if (c is FileContent f) bytes = File.ReadAllBytes(f.LocalPath);
                else if (c is UcfContent u) bytes = File.ReadAllBytes(u.LocalFilePath);
                else throw new FaultException("[DM_API_E_BADCONTENT]error:  \"Unsupported content.\"");
                if (!c.IsRendition) o.Contents.RemoveAll(x => !x.Rendition);
                else o.Contents.RemoveAll(x => x.Rendition && x.Format == c.Format);
                var cr = new ContentRef { File = o.Id + "." + o.Contents.Count + "." + (c.Format ?? "bin"), Format = c.Format, Rendition = c.IsRendition };
                File.WriteAllBytes(repo.ContentPath(cr), bytes);
                o.Contents.Add(cr);
                if (!c.IsRendition)
                {
                    o.Set("r_content_size", bytes.Length.ToString(CultureInfo.InvariantCulture));
                    o.Set("a_content_type", c.Format ?? "");
                }
            }
        }

        public DataPackage Create(DataPackage dataPackage, OperationOptions options) => Session(null, true, (repo, user) =>
        {
            var result = new DataPackage();
            foreach (DataObject d in dataPackage.DataObjects)
            {
                string type = string.IsNullOrEmpty(d.Type) ? "dm_document" : d.Type;
                if (!repo.Types.ContainsKey(type) || !repo.IsA(type, "dm_sysobject"))
                    throw new FaultException("[DM_OBJECT_E_INVALID_TYPE]error:  \"The type " + type + " is not a valid type for this operation.\"");
                string now = DateTime.Now.ToString("s", CultureInfo.InvariantCulture);
                var o = new DmObject { Id = repo.NewId(type), Type = type };
                o.Set("owner_name", user);
                o.Set("r_creation_date", now);
                o.Set("r_modify_date", now);
                o.Set("i_chronicle_id", o.Id);
                o.Set("r_version_label", "1.0", "CURRENT");
                o.Set("i_has_folder", "1");
                Apply(repo, o, d.Properties);
                Relate(repo, o, d.Relationships);
                SetFolderPath(repo, o);
                if (!repo.IsA(type, "dm_cabinet") && o.Values("i_folder_id").Count == 0)
                    throw new FaultException("[DM_SYSOBJECT_E_NO_FOLDER]error:  \"The object must be linked to a folder or cabinet.\"");
                StoreContents(repo, o, d.Contents, true);
                repo.Objects.Add(o);
                result.DataObjects.Add(ToDataObject(repo, o));
            }
            return result;
        });

        public DataPackage Get(ObjectIdentitySet forObjects, OperationOptions options) => Session(null, false, (repo, user) =>
        {
            var result = new DataPackage();
            foreach (ObjectIdentity id in forObjects.Identities) result.DataObjects.Add(ToDataObject(repo, repo.Get(IdOf(id))));
            return result;
        });

        public DataPackage Update(DataPackage dataPackage, OperationOptions options) => Session(null, true, (repo, user) =>
        {
            var result = new DataPackage();
            foreach (DataObject d in dataPackage.DataObjects)
            {
                DmObject o = repo.Get(IdOf(d.Identity));
                string lockOwner = o.Value("r_lock_owner");
                if (lockOwner != "" && lockOwner != user)
                    throw new FaultException("[DM_SYSOBJECT_E_LOCKED]error:  \"The operation on " + o.Id + " failed: it is checked out by " + lockOwner + ".\"");
                Apply(repo, o, d.Properties);
                Relate(repo, o, d.Relationships);
                StoreContents(repo, o, d.Contents, false);
                o.Set("r_modify_date", DateTime.Now.ToString("s", CultureInfo.InvariantCulture));
                result.DataObjects.Add(ToDataObject(repo, o));
            }
            return result;
        });

        public void Delete(ObjectIdentitySet forObjects, OperationOptions options) => Session(true, (repo, user) =>
        {
            foreach (ObjectIdentity id in forObjects.Identities)
            {
                DmObject o = repo.Get(IdOf(id));
                if (repo.IsA(o.Type, "dm_folder") && repo.Objects.Any(x => x.Values("i_folder_id").Contains(o.Id)))
                    throw new FaultException("[DM_FOLDER_E_DESTROY_NON_EMPTY]error:  \"Cannot destroy folder " + o.Value("r_folder_path") + ": it is not empty.\"");
                foreach (ContentRef c in o.Contents) File.Delete(repo.ContentPath(c));
                repo.Objects.Remove(o);
                repo.Objects.RemoveAll(c => c.Type == "dmr_containment" && (c.Value("parent_id") == o.Id || c.Value("component_id") == o.Id));
            }
        });

        public DataPackage Move(ObjectIdentitySet fromObjects, ObjectLocation sourceLocation, ObjectLocation targetLocation, DataPackage modifyObjects, OperationOptions options) => Session(null, true, (repo, user) =>
        {
            string from = IdOf(sourceLocation.Identity), to = repo.Get(IdOf(targetLocation.Identity)).Id;
            var result = new DataPackage();
            foreach (ObjectIdentity id in fromObjects.Identities)
            {
                DmObject o = repo.Get(IdOf(id));
                o.Attrs["i_folder_id"] = o.Values("i_folder_id").Select(f => string.Equals(f, from, StringComparison.OrdinalIgnoreCase) ? to : f).Distinct().ToList();
                result.DataObjects.Add(ToDataObject(repo, o));
            }
            return result;
        });

        // ---- query ----

        public QueryResult Execute(PassthroughQuery query, QueryExecution execution, OperationOptions options) =>
            Session(query.Repositories.FirstOrDefault(), false, (repo, user) =>
            {
                var dql = new Dql(repo);
                List<DerivedRec> rows = dql.Run(dql.Parse(query.QueryString), null, false);
                if (execution != null && execution.MaxResultCount > 0) rows = rows.Take(execution.MaxResultCount).ToList();
                var pkg = new DataPackage();
                foreach (DerivedRec r in rows)
                {
                    var d = new DataObject { Identity = new ObjectIdentity(new ObjectId(r.Object?.Id), repo.Name), Type = r.Object?.Type };
                    foreach (var c in r.Columns) d.Properties.Properties.Add(ToProperty(c.Key, c.Value));
                    pkg.DataObjects.Add(d);
                }
                return new QueryResult { DataPackage = pkg };
            });

        // ---- version control ----

        public List<CheckoutInfo> GetCheckoutInfo(ObjectIdentitySet set) => Session(null, false, (repo, user) =>
            set.Identities.Select(i => { DmObject o = repo.Get(IdOf(i)); return new CheckoutInfo { Identity = i, IsCheckedOut = o.Value("r_lock_owner") != "", UserName = o.Value("r_lock_owner") }; }).ToList());

        public DataPackage Checkout(ObjectIdentitySet set, OperationOptions options) => Session(null, true, (repo, user) =>
        {
            var result = new DataPackage();
            foreach (ObjectIdentity i in set.Identities)
            {
                DmObject o = repo.Get(IdOf(i));
                if (o.Value("r_lock_owner") != "")
                    throw new FaultException("[DM_SYSOBJECT_E_LOCKED]error:  \"The object " + o.Id + " is already checked out by " + o.Value("r_lock_owner") + ".\"");
                o.Set("r_lock_owner", user);
                result.DataObjects.Add(ToDataObject(repo, o));
            }
            return result;
        });

        public void CancelCheckout(ObjectIdentitySet set) => Session(true, (repo, user) =>
        {
            foreach (ObjectIdentity i in set.Identities) repo.Get(IdOf(i)).Set("r_lock_owner", "");
        });

        private static string Implicit(DmObject o) => o.Values("r_version_label").FirstOrDefault() ?? "1.0";

        private static string NextVersion(string version, VersionStrategy s)
        {
            int[] parts = version.Split('.').Select(int.Parse).ToArray();
            switch (s)
            {
                case VersionStrategy.NextMajorVersion: return parts.Length == 2 ? (parts[0] + 1) + ".0" : version + ".1.0";
                case VersionStrategy.Branch: return version + ".1.0";
                case VersionStrategy.NextMinorVersion: parts[parts.Length - 1]++; return string.Join(".", parts);
                default: return version;
            }
        }

        public List<VersionInfo> GetVersionInfo(ObjectIdentitySet set) => Session(null, false, (repo, user) =>
            set.Identities.Select(i =>
            {
                DmObject o = repo.Get(IdOf(i));
                string v = Implicit(o);
                return new VersionInfo { Version = v, NextMajorVersion = NextVersion(v, VersionStrategy.NextMajorVersion), NextMinorVersion = NextVersion(v, VersionStrategy.NextMinorVersion), BranchVersion = NextVersion(v, VersionStrategy.Branch), IsCurrent = o.Values("r_version_label").Contains("CURRENT"), SymbolicLabels = o.Values("r_version_label").Skip(1).ToList() };
            }).ToList());

        /// <summary>
        /// Checks an object in: the same version keeps its object and gets the labels; another version is a new object of the same
        /// chronicle, which becomes CURRENT when the labels say so or give no label at all.
        /// </summary>
        public DataPackage Checkin(DataPackage dataPackage, VersionStrategy strategy, bool isRetainLock, List<string> symbolicLabels, OperationOptions options) => Session(null, true, (repo, user) =>
        {
            var labels = (symbolicLabels ?? new List<string>()).SelectMany(l => (l ?? "").Split(',')).Select(l => l.Trim()).Where(l => l != "").Distinct().ToList();
            var result = new DataPackage();
            foreach (DataObject d in dataPackage.DataObjects)
            {
                DmObject o = repo.Get(IdOf(d.Identity));
                if (o.Value("r_lock_owner") != user)
                    throw new FaultException("[DM_SYSOBJECT_E_NOT_CHECKED_OUT]error:  \"The object " + o.Id + " is not checked out by " + user + ".\"");
                DmObject target = o;
                if (strategy != VersionStrategy.SameVersion)
                {
                    string version = NextVersion(Implicit(o), strategy);
                    if (repo.Objects.Any(x => x.Value("i_chronicle_id") == o.Value("i_chronicle_id") && x.Values("r_version_label").Contains(version)))
                        throw new FaultException("[DM_SYSOBJECT_E_CANT_CREATE_VERSION]error:  \"Version " + version + " of " + o.Id + " already exists.\"");
                    target = new DmObject { Id = repo.NewId(o.Type), Type = o.Type };
                    foreach (var a in o.Attrs) target.Attrs[a.Key] = a.Value.ToList();
                    bool current = labels.Contains("CURRENT") || labels.Count == 0;
                    target.Attrs["r_version_label"] = new[] { version }.Concat(current ? new[] { "CURRENT" } : new string[0]).ToList();
                    string now = DateTime.Now.ToString("s", CultureInfo.InvariantCulture);
                    target.Set("r_creation_date", now);
                    target.Set("r_modify_date", now);
                    foreach (ContentRef c in o.Contents)
                    {
                        var copy = new ContentRef { File = target.Id + "." + target.Contents.Count + "." + (c.Format ?? "bin"), Format = c.Format, Rendition = c.Rendition };
                        File.Copy(repo.ContentPath(c), repo.ContentPath(copy), true);
                        target.Contents.Add(copy);
                    }
                    if (current)
                        foreach (DmObject v in repo.Objects.Where(x => x.Value("i_chronicle_id") == o.Value("i_chronicle_id")))
                        {
                            v.Attrs["r_version_label"] = v.Values("r_version_label").Where(l => l != "CURRENT").ToList();
                            v.Set("i_has_folder", "0");
                        }
                    o.Set("r_lock_owner", "");
                    repo.Objects.Add(target);
                    // The new version of a virtual document has the same components.
                    foreach (DmObject c in repo.Objects.Where(x => x.Type == "dmr_containment" && x.Value("parent_id") == o.Id).ToList())
                    {
                        var copy = new DmObject { Id = repo.NewId("dmr_containment"), Type = "dmr_containment" };
                        copy.Set("parent_id", target.Id);
                        copy.Set("component_id", c.Value("component_id"));
                        repo.Objects.Add(copy);
                    }
                }
                foreach (string l in labels.Where(l => l != "CURRENT" || strategy == VersionStrategy.SameVersion))
                {
                    if (l == "CURRENT")
                        foreach (DmObject v in repo.Objects.Where(x => x != target && x.Value("i_chronicle_id") == target.Value("i_chronicle_id")))
                            v.Attrs["r_version_label"] = v.Values("r_version_label").Where(x => x != "CURRENT").ToList();
                    // A symbolic label names one version of a chronicle.
                    foreach (DmObject v in repo.Objects.Where(x => x.Value("i_chronicle_id") == target.Value("i_chronicle_id")))
                        if (v != target) v.Attrs["r_version_label"] = v.Values("r_version_label").Where(x => x != l || x == Implicit(v)).ToList();
                    if (!target.Values("r_version_label").Contains(l)) target.Attrs["r_version_label"] = target.Values("r_version_label").Concat(new[] { l }).ToList();
                }
                target.Set("i_has_folder", target.Values("r_version_label").Contains("CURRENT") ? "1" : "0");
                Apply(repo, target, d.Properties);
                StoreContents(repo, target, d.Contents, false);
                target.Set("r_lock_owner", isRetainLock ? user : "");
                result.DataObjects.Add(ToDataObject(repo, target));
            }
            return result;
        });

        public DataPackage GetCurrent(ObjectIdentitySet set, OperationOptions options) => Session(null, false, (repo, user) =>
        {
            var result = new DataPackage();
            foreach (ObjectIdentity i in set.Identities)
            {
                DmObject o = repo.Get(IdOf(i));
                DmObject current = repo.Objects.FirstOrDefault(x => x.Value("i_chronicle_id") == o.Value("i_chronicle_id") && x.Values("r_version_label").Contains("CURRENT")) ?? o;
                result.DataObjects.Add(ToDataObject(repo, current));
            }
            return result;
        });

        // ---- lifecycle ----

        public void Attach(List<AttachLifecycleInfo> infos, OperationOptions options) => Session(true, (repo, user) =>
        {
            foreach (AttachLifecycleInfo info in infos)
            {
                DmObject o = repo.Get(IdOf(info.ObjectId)), policy = repo.Get(IdOf(info.PolicyId));
                if (!repo.IsA(o.Type, "dm_sysobject") || policy.Type != "dm_policy") throw new FaultException("[DM_POLICY_E_ATTACH_FAIL]error:  \"Cannot attach " + policy.Id + " to " + o.Id + ".\"");
                if (!policy.Values("included_type").Any(t => repo.IsA(o.Type, t)))
                    throw new FaultException("[DM_POLICY_E_TYPE_NOT_INCLUDED]error:  \"The type " + o.Type + " is not included in the lifecycle " + policy.Value("object_name") + ".\"");
                List<string> states = policy.Values("state_name");
                int state = string.IsNullOrEmpty(info.StateName) ? 0 : states.IndexOf(info.StateName);
                if (state < 0) throw new FaultException("[DM_POLICY_E_INVALID_STATE]error:  \"The lifecycle " + policy.Value("object_name") + " has no state " + info.StateName + ".\"");
                o.Set("r_policy_id", policy.Id);
                o.Set("r_current_state", state.ToString(CultureInfo.InvariantCulture));
                o.Set("r_alias_set_id", repo.Objects.FirstOrDefault(a => a.Type == "dm_alias_set" && a.Value("object_name") == info.PolicyScope)?.Id ?? "");
            }
        });

        public void Execute(List<LifecycleOperation> operations, OperationOptions options) => Session(true, (repo, user) =>
        {
            foreach (LifecycleOperation op in operations)
            {
                DmObject o = repo.Get(IdOf(op.ObjectId));
                DmObject policy = repo.Find(o.Value("r_policy_id"));
                if (policy == null) throw new FaultException("[DM_POLICY_E_NOT_ATTACHED]error:  \"The object " + o.Id + " has no lifecycle.\"");
                int state = int.Parse(o.Value("r_current_state"), CultureInfo.InvariantCulture);
                // Only PROMOTE is handled; any other operation name faults, although the DFS
                // lifecycle service also supports demote, suspend and resume.
                if (!string.Equals(op.Name, "PROMOTE", StringComparison.OrdinalIgnoreCase) || state + 1 >= policy.Values("state_name").Count)
                    throw new FaultException("[DM_POLICY_E_CANT_PROMOTE]error:  \"Cannot " + op.Name + " " + o.Id + " from state " + policy.Values("state_name")[state] + ".\"");
                o.Set("r_current_state", (state + 1).ToString(CultureInfo.InvariantCulture));
            }
        });

        // ---- workflow ----

        public ProcessInfo GetProcessInfo(ObjectIdentity process) => Session(null, false, (repo, user) =>
        {
            DmObject p = repo.Get(IdOf(process));
            if (p.Type != "dm_process") throw new FaultException("[DM_WORKFLOW_E_NOT_PROCESS]error:  \"" + p.Id + " is not a process.\"");
            var info = new ProcessInfo { Process = new ObjectIdentity(new ObjectId(p.Id), repo.Name), ProcessInstanceName = p.Value("object_name"), Supervisor = user };
            foreach (string package in p.Values("package_name")) info.Packages.Add(new ProcessPackageInfo { PackageName = package, PackageType = "dm_sysobject" });
            return info;
        });

        public ObjectIdentity StartProcess(ProcessInfo info) => Session(null, true, (repo, user) =>
        {
            DmObject p = repo.Get(IdOf(info.Process));
            if (!repo.Objects.Any(u => u.Type == "dm_user" && u.Value("user_name") == info.Supervisor))
                throw new FaultException("[DM_WORKFLOW_E_BAD_SUPERVISOR]error:  \"The supervisor " + info.Supervisor + " is not a user.\"");
            var w = new DmObject { Id = repo.NewId("dm_workflow"), Type = "dm_workflow" };
            w.Set("object_name", info.ProcessInstanceName ?? p.Value("object_name"));
            w.Set("process_id", p.Id);
            w.Set("supervisor_name", info.Supervisor);
            w.Set("r_runtime_state", "1");
            w.Set("r_creator_name", user);
            repo.Objects.Add(w);
            foreach (ProcessPackageInfo package in info.Packages)
            {
                foreach (ObjectId doc in package.Documents) repo.Get(doc.Id);
                var pk = new DmObject { Id = repo.NewId("dmi_package"), Type = "dmi_package" };
                pk.Set("r_workflow_id", w.Id);
                pk.Set("r_package_name", package.PackageName);
                pk.Set("r_component_id", package.Documents.Select(d => d.Id).ToArray());
                pk.Set("r_note_text", package.Notes.Select(n => n.NoteText ?? "").ToArray());
                repo.Objects.Add(pk);
            }
            return new ObjectIdentity(new ObjectId(w.Id), repo.Name);
        });
    }
}
