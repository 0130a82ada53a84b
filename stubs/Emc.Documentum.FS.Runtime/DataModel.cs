// Stand-in for the DFS SDK's data model (Emc.Documentum.FS.DataModel.Core.*): the objects, properties, contents and profiles that 053 sends and reads.
using System;
using System.Collections.Generic;
using Emc.Documentum.FS.DataModel.Core.Properties;
using Emc.Documentum.FS.DataModel.Core.Content;
using Emc.Documentum.FS.DataModel.Core.Profiles;

namespace Emc.Documentum.FS.DataModel.Core
{
    public enum ObjectIdentityType { ObjectId, ObjectPath, Qualification }

    public class ObjectId
    {
        public ObjectId() { }
        public ObjectId(string id) { Id = id; }
        public string Id { get; set; }
    }

    public class ObjectIdentity
    {
        public ObjectIdentity() { }
        public ObjectIdentity(ObjectId id, string repositoryName) { Value = id; RepositoryName = repositoryName; ValueType = ObjectIdentityType.ObjectId; valueTypeSpecified = true; }
        public object Value { get; set; }
        public string RepositoryName { get; set; }
        public ObjectIdentityType ValueType { get; set; }
        public bool valueTypeSpecified { get; set; }
        internal string Id => (Value as ObjectId)?.Id;
    }

    public class ObjectIdentitySet
    {
        public List<ObjectIdentity> Identities { get; set; } = new List<ObjectIdentity>();
    }

    public class ObjectLocation
    {
        public ObjectIdentity Identity { get; set; }
    }

    public class Relationship
    {
        public string Name { get; set; }
        public string TargetRole { get; set; }
    }

    public class ReferenceRelationship : Relationship
    {
        public ObjectIdentity Target { get; set; }
    }

    public class DataObject
    {
        public ObjectIdentity Identity { get; set; }
        public string Type { get; set; }
        public PropertySet Properties { get; set; } = new PropertySet();
        public List<Relationship> Relationships { get; set; } = new List<Relationship>();
        public List<Content.Content> Contents { get; set; } = new List<Content.Content>();
    }

    public class DataPackage
    {
        public DataPackage() { }
        public DataPackage(DataObject dataObject) { DataObjects.Add(dataObject); }
        public List<DataObject> DataObjects { get; set; } = new List<DataObject>();
    }

    public class OperationOptions
    {
        public List<Profile> Profiles { get; set; } = new List<Profile>();
    }

    public enum VersionStrategy { NextMajorVersion, NextMinorVersion, SameVersion, Branch }

    public class VersionInfo
    {
        public string Version { get; set; }
        public string NextMajorVersion { get; set; }
        public string NextMinorVersion { get; set; }
        public string BranchVersion { get; set; }
        public List<string> SymbolicLabels { get; set; } = new List<string>();
        public bool IsCurrent { get; set; }
    }

    public class CheckoutInfo
    {
        public ObjectIdentity Identity { get; set; }
        public bool IsCheckedOut { get; set; }
        public string UserName { get; set; }
    }
}

namespace Emc.Documentum.FS.DataModel.Core.Properties
{
    public abstract class Property
    {
        public string Name { get; set; }
        internal abstract IList<object> Raw();
    }

    public class StringProperty : Property
    {
        public string Value { get; set; }
        internal override IList<object> Raw() => new object[] { Value };
    }

    public class NumberProperty : Property
    {
        public object Item { get; set; }
        internal override IList<object> Raw() => new object[] { Item };
    }

    public class BooleanProperty : Property
    {
        public bool Value { get; set; }
        internal override IList<object> Raw() => new object[] { Value };
    }

    public class DateProperty : Property
    {
        public DateTime Value { get; set; }
        internal override IList<object> Raw() => new object[] { Value };
    }

    public class StringArrayProperty : Property
    {
        public List<string> Values { get; set; } = new List<string>();
        internal override IList<object> Raw() => Values.ConvertAll(v => (object)v);
    }

    public class NumberArrayProperty : Property
    {
        public List<object> Values { get; set; } = new List<object>();
        internal override IList<object> Raw() => Values;
    }

    public class BooleanArrayProperty : Property
    {
        public List<bool> Values { get; set; } = new List<bool>();
        internal override IList<object> Raw() => Values.ConvertAll(v => (object)v);
    }

    public class DateArrayProperty : Property
    {
        public List<DateTime> Values { get; set; } = new List<DateTime>();
        internal override IList<object> Raw() => Values.ConvertAll(v => (object)v);
    }

    public class PropertySet
    {
        public List<Property> Properties { get; set; } = new List<Property>();

        /// <summary>Sets (replacing or adding) a single-valued property of the given type.</summary>
        public void Set<T>(string name, T value)
        {
            Properties.RemoveAll(p => p.Name == name);
            Property p;
            if (value is bool b) p = new BooleanProperty { Value = b };
            else if (value is DateTime d) p = new DateProperty { Value = d };
            else if (value is string s) p = new StringProperty { Value = s };
            else p = new NumberProperty { Item = value };
            p.Name = name;
            Properties.Add(p);
        }
    }
}

namespace Emc.Documentum.FS.DataModel.Core.Content
{
    public enum RenditionType { Primary, Client, Server, Unspecified }

    public abstract class Content
    {
        public string Format { get; set; }
        public RenditionType RenditionType { get; set; }
        public bool renditionTypeSpecified { get; set; }
        internal bool IsRendition => renditionTypeSpecified && RenditionType != RenditionType.Primary;
    }

    public class BinaryContent : Content
    {
        public byte[] Value { get; set; }
    }

    public class FileContent : Content
    {
        public FileContent() { }
        public FileContent(string localPath, string format) { LocalPath = localPath; Format = format; }
        public string LocalPath { get; set; }
    }

    public class UcfContent : Content
    {
        public UcfContent() { }
        public UcfContent(string localFilePath, string format) { LocalFilePath = localFilePath; Format = format; }
        public string LocalFilePath { get; set; }
    }

    public class ActivityInfo
    {
        public ActivityInfo() { }
        public ActivityInfo(bool autoCloseConnection) { AutoCloseConnection = autoCloseConnection; }
        public bool AutoCloseConnection { get; set; }
        public string ActivityId { get; set; }
        public string SessionId { get; set; }
        public string TargetDeploymentId { get; set; }
        public List<System.Net.Cookie> Cookies { get; } = new List<System.Net.Cookie>();
        public void AddCookies(IEnumerable<System.Net.Cookie> cookies) { if (cookies != null) Cookies.AddRange(cookies); }
    }
}

namespace Emc.Documentum.FS.DataModel.Core.Profiles
{
    public abstract class Profile { }

    public enum ContentTransferMode { Base64, Mtom, Ucf }

    public class ContentTransferProfile : Profile
    {
        public ContentTransferMode TransferMode { get; set; }
        public string Geolocation { get; set; }
        public Content.ActivityInfo ActivityInfo { get; set; }
    }

    public enum PropertyFilterMode { None, Specified, SpecifiedByExclusion, All, AllNonSystem }

    public class PropertyProfile : Profile
    {
        public PropertyFilterMode FilterMode { get; set; }
    }

    public class DeleteProfile : Profile
    {
        public bool IsDeleteVdm { get; set; }
    }
}

namespace Emc.Documentum.FS.DataModel.Core.Context
{
    public abstract class Identity { }

    public class RepositoryIdentity : Identity
    {
        public string RepositoryName { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
    }
}

namespace Emc.Documentum.FS.DataModel.Core.Query
{
    public enum CacheStrategyType { DefaultCache, NoCache, BasicFileCache }

    public class PassthroughQuery
    {
        public string QueryString { get; set; }
        public List<string> Repositories { get; } = new List<string>();
        public void AddRepository(string name) { Repositories.Add(name); }
    }

    public class QueryExecution
    {
        public CacheStrategyType CacheStrategyType { get; set; }
        public int MaxResultCount { get; set; } = -1;
    }

    public class QueryResult
    {
        public DataPackage DataPackage { get; set; }
    }

    public class Repository
    {
        public string Name { get; set; }
    }
}

namespace Emc.Documentum.FS.DataModel.Core.Lifecycle
{
    public class LifecycleOperation
    {
        public string Name { get; set; }
        public string Label { get; set; }
        public ObjectIdentity ObjectId { get; set; }
    }

    public class AttachLifecycleInfo
    {
        public ObjectIdentity ObjectId { get; set; }
        public ObjectIdentity PolicyId { get; set; }
        public string StateName { get; set; }
        public string PolicyScope { get; set; }
    }
}

namespace Emc.Documentum.FS.DataModel.Core.Bpm
{
    public class ProcessNoteInfo
    {
        public string NoteText { get; set; }
        public bool IsPersistent { get; set; }
    }

    public class ProcessPackageInfo
    {
        public string PackageName { get; set; }
        public string PackageType { get; set; }
        public List<ObjectId> Documents { get; set; } = new List<ObjectId>();
        public List<ProcessNoteInfo> Notes { get; set; } = new List<ProcessNoteInfo>();
    }

    public class ProcessInfo
    {
        public ObjectIdentity Process { get; set; }
        public string ProcessInstanceName { get; set; }
        public string Supervisor { get; set; }
        public List<ProcessPackageInfo> Packages { get; set; } = new List<ProcessPackageInfo>();
    }
}
