// Stand-in for the Documentum content server: a docbase is a folder under DFS_STORE holding repository.xml (types, objects and their content files).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.ServiceModel;
using System.Xml.Linq;

namespace Emc.Documentum.FS.Services
{
    /// <summary>
    /// Turns a docbase folder's repository.xml into in-memory objects whose attributes are lists of
    /// strings, and writes them back to that file on Save. Type definitions are built from the
    /// dm_type objects, and the attributes of each super type are merged in, so a type lists
    /// everything it can hold; only each type's own attributes are written back to the file.
    /// ToStored turns client values into stored strings and Typed turns them back. NewId builds ids
    /// from a counter that is kept in the file.
    /// </summary>
    internal sealed class AttrDef
    {
        public string Name;
        public int Type;        // 0 boolean, 1 integer, 2 string, 3 id, 4 time, 5 double
        public bool Repeating;
    }

    internal sealed class TypeDef
    {
        public string Name;
        public string Super;
        public readonly List<AttrDef> Attrs = new List<AttrDef>();
        public AttrDef Find(string name) => Attrs.FirstOrDefault(a => string.Equals(a.Name, name, StringComparison.OrdinalIgnoreCase));
    }

    internal sealed class ContentRef
    {
        public string File;
        public string Format;
        public bool Rendition;
    }

    internal sealed class DmObject
    {
        public string Id;
        public string Type;
        public readonly Dictionary<string, List<string>> Attrs = new Dictionary<string, List<string>>(StringComparer.OrdinalIgnoreCase);
        public readonly List<ContentRef> Contents = new List<ContentRef>();

        public List<string> Values(string name)
        {
            if (string.Equals(name, "r_object_id", StringComparison.OrdinalIgnoreCase)) return new List<string> { Id };
            if (string.Equals(name, "r_object_type", StringComparison.OrdinalIgnoreCase)) return new List<string> { Type };
            return Attrs.TryGetValue(name, out var v) ? v : new List<string>();
        }

        public string Value(string name) => Values(name).FirstOrDefault() ?? "";
        public void Set(string name, params string[] values) => Attrs[name] = values.ToList();
    }

    /// <summary>
    /// One docbase, loaded from and saved to its folder. The types are its dm_type objects (with the attributes of their super types).
    /// </summary>
    internal sealed class Docbase
    {
        internal static readonly object Sync = new object();

        public readonly string Name;
        public readonly string Folder;
        public readonly List<DmObject> Objects = new List<DmObject>();
        public readonly Dictionary<string, TypeDef> Types = new Dictionary<string, TypeDef>(StringComparer.OrdinalIgnoreCase);
        private long _next;

        public static string StoreFolder
        {
            get
            {
                string store = Environment.GetEnvironmentVariable("DFS_STORE");
                return string.IsNullOrEmpty(store) ? Path.Combine(Path.GetTempPath(), "galtarix", "Documentum") : store;
            }
        }

        public static IEnumerable<string> Names()
        {
            if (!Directory.Exists(StoreFolder)) return Enumerable.Empty<string>();
            return Directory.GetDirectories(StoreFolder).Where(d => File.Exists(Path.Combine(d, "repository.xml"))).Select(Path.GetFileName).OrderBy(n => n);
        }

        private Docbase(string name, string folder)
        {
            Name = name;
            Folder = folder;
        }

        public static Docbase Open(string name)
        {
            string folder = Path.Combine(StoreFolder, name ?? "");
            string file = Path.Combine(folder, "repository.xml");
            if (string.IsNullOrEmpty(name) || !File.Exists(file))
                throw new FaultException("[DM_DOCBROKER_E_NO_SERVERS_FOR_DOCBASE]error:  \"The DocBroker running on host has no servers for docbase '" + name + "'\"");
            var repo = new Docbase(name, folder);
            XElement root = XElement.Load(file);
            repo._next = (long?)root.Attribute("next") ?? 1;
            foreach (XElement o in root.Elements("object"))
            {
                var obj = new DmObject { Id = (string)o.Attribute("id"), Type = (string)o.Attribute("type") };
                foreach (XElement a in o.Elements().Where(e => e.Name != "content"))
                {
                    if (!obj.Attrs.TryGetValue(a.Name.LocalName, out var list)) obj.Attrs[a.Name.LocalName] = list = new List<string>();
                    list.Add(a.Value);
                }
                foreach (XElement c in o.Elements("content"))
                    obj.Contents.Add(new ContentRef { File = (string)c.Attribute("file"), Format = (string)c.Attribute("format"), Rendition = (bool?)c.Attribute("rendition") ?? false });
                repo.Objects.Add(obj);
            }
            repo.LoadTypes();
            return repo;
        }

        private void LoadTypes()
        {
            foreach (DmObject t in Objects.Where(o => o.Type == "dm_type"))
            {
                var def = new TypeDef { Name = t.Value("name"), Super = t.Value("super_name") };
                List<string> names = t.Values("attr_name"), types = t.Values("attr_type"), reps = t.Values("attr_repeating");
                for (int i = 0; i < names.Count; i++)
                    def.Attrs.Add(new AttrDef { Name = names[i], Type = int.Parse(types[i]), Repeating = reps[i] == "1" });
                Types[def.Name] = def;
            }
            // A type has its super type's attributes too, and lists them in its dm_type object.
            foreach (DmObject t in Objects.Where(o => o.Type == "dm_type"))
            {
                TypeDef def = Types[t.Value("name")];
                for (TypeDef s = Super(def); s != null; s = Super(s))
                    foreach (AttrDef a in s.Attrs.Where(a => def.Find(a.Name) == null)) def.Attrs.Add(a);
                t.Set("attr_name", def.Attrs.Select(a => a.Name).ToArray());
                t.Set("attr_type", def.Attrs.Select(a => a.Type.ToString()).ToArray());
                t.Set("attr_repeating", def.Attrs.Select(a => a.Repeating ? "1" : "0").ToArray());
            }
        }

        private TypeDef Super(TypeDef t) => !string.IsNullOrEmpty(t.Super) && Types.TryGetValue(t.Super, out var s) ? s : null;

        public void Save()
        {
            var root = new XElement("repository", new XAttribute("name", Name), new XAttribute("next", _next));
            foreach (DmObject o in Objects)
            {
                var e = new XElement("object", new XAttribute("id", o.Id), new XAttribute("type", o.Type));
                bool isType = o.Type == "dm_type";
                foreach (var a in o.Attrs)
                {
                    // A type keeps only its own attributes on file; the inherited ones are added on load.
                    IEnumerable<string> values = a.Value;
                    if (isType && a.Key.StartsWith("attr_", StringComparison.Ordinal)) values = OwnAttrValues(o, a.Key);
                    foreach (string v in values) e.Add(new XElement(a.Key, v));
                }
                foreach (ContentRef c in o.Contents)
                    e.Add(new XElement("content", new XAttribute("file", c.File), new XAttribute("format", c.Format ?? ""), new XAttribute("rendition", c.Rendition)));
                root.Add(e);
            }
            string file = Path.Combine(Folder, "repository.xml");
            root.Save(file + ".new");
            File.Copy(file + ".new", file, true);
            File.Delete(file + ".new");
        }

        private IEnumerable<string> OwnAttrValues(DmObject type, string attr)
        {
            TypeDef def = Types[type.Value("name")];
            TypeDef super = Super(def);
            var own = Enumerable.Range(0, def.Attrs.Count).Where(i => super == null || super.Find(def.Attrs[i].Name) == null).ToList();
            List<string> values = type.Values(attr);
            return own.Select(i => values[i]);
        }

        public TypeDef TypeOf(DmObject o) => Types.TryGetValue(o.Type, out var t) ? t : null;

        public bool IsA(string type, string ancestor)
        {
            for (TypeDef t = Types.TryGetValue(type ?? "", out var d) ? d : null; t != null; t = Super(t))
                if (string.Equals(t.Name, ancestor, StringComparison.OrdinalIgnoreCase)) return true;
            return false;
        }

        public DmObject Find(string id) => Objects.FirstOrDefault(o => string.Equals(o.Id, id, StringComparison.OrdinalIgnoreCase));

        public DmObject Get(string id) => Find(id) ?? throw new FaultException("[DM_API_E_EXIST]error:  \"Document/object specified by " + id + " does not exist.\"");

        public string NewId(string type)
        {
            string prefix = IsA(type, "dm_cabinet") ? "0c" : IsA(type, "dm_folder") ? "0b" : IsA(type, "dm_document") ? "09" : type == "dm_workflow" ? "4d"
                : type == "dmi_package" ? "49" : type == "dmr_containment" ? "05" : "08";
            string docbaseId = Objects.FirstOrDefault(o => o.Type == "dm_docbase_config")?.Value("r_docbase_id") ?? "0";
            return prefix + int.Parse(docbaseId).ToString("x6") + (_next++).ToString("x8");
        }

        /// <summary>The folder paths of an object's folders.</summary>
        public IEnumerable<string> FolderPaths(DmObject o) => o.Values("i_folder_id").Select(Find).Where(f => f != null).SelectMany(f => f.Values("r_folder_path"));

        public string ContentPath(ContentRef c) => Path.Combine(Folder, "content", c.File);

        /// <summary>Converts a value as sent by a client to the stored form of the attribute's type.</summary>
        public static string ToStored(AttrDef a, object value, string objectType)
        {
            if (value == null) return "";
            try
            {
                switch (a.Type)
                {
                    case 0:
                        if (value is bool b) return b ? "1" : "0";
                        string s = value.ToString().Trim();
                        return s == "1" || s.Equals("true", StringComparison.OrdinalIgnoreCase) || s.Equals("T", StringComparison.OrdinalIgnoreCase) ? "1" : "0";
                    case 1: return Convert.ToInt64(value, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture);
                    case 5: return Convert.ToDouble(value, CultureInfo.InvariantCulture).ToString("R", CultureInfo.InvariantCulture);
                    case 4:
                        if (value is DateTime d) return d.ToString("s", CultureInfo.InvariantCulture);
                        if (value.ToString() == "") return "";
                        return DateTime.Parse(value.ToString(), CultureInfo.CurrentCulture).ToString("s", CultureInfo.InvariantCulture);
                    default: return value is DateTime dt ? dt.ToString(CultureInfo.CurrentCulture) : Convert.ToString(value, CultureInfo.InvariantCulture);
                }
            }
            catch (FormatException)
            {
                if (a.Type == 4) throw new FaultException("[DM_API_E_BADDATE]error:  \"Bad date format '" + value + "' for attribute " + a.Name + " of " + objectType + ".\"");
                throw new FaultException("[DM_API_E_BADVALUE]error:  \"Bad value '" + value + "' for attribute " + a.Name + " of " + objectType + ".\"");
            }
        }

        /// <summary>The typed value of a stored value.</summary>
        public static object Typed(int type, string stored)
        {
            switch (type)
            {
                case 0: return stored == "1";
                case 1: return stored == "" ? 0 : int.Parse(stored, CultureInfo.InvariantCulture);
                case 5: return stored == "" ? 0.0 : double.Parse(stored, CultureInfo.InvariantCulture);
                case 4: return stored == "" ? DateTime.MinValue : DateTime.Parse(stored, CultureInfo.InvariantCulture);
                default: return stored;
            }
        }
    }
}
