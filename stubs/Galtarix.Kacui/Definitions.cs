// Stand-in for the Administration's batch class transfer file: the definitions of batch classes, with the document
// classes, form types, folder classes, index and batch fields, queues and field types they use, as XML. The whole
// setup (every definition, with the batch classes' IDs, users and groups) is kept in the same form.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Xml;

namespace Galtarix.Kacui
{
    internal static class Definitions
    {
        private const int TransferModeIgnoreDuplicates = 1;
        private const int TransferModeRenameDuplicates = 2;

        public static void Export(IEnumerable<BatchClassDef> classes, string file) => ToXml(classes, null).Save(file);

        /// <summary>The whole setup of the store.</summary>
        public static string Save(Store store) => ToXml(store.BatchClasses, store).OuterXml;

        /// <summary>Reads the whole setup into an empty store, the batch classes under their IDs.</summary>
        public static void Load(Store store, string setup)
        {
            var xml = new XmlDocument();
            xml.LoadXml(setup);
            Import(xml, store, new List<string>(), 0, true);
            foreach (XmlElement u in xml.DocumentElement.SelectNodes("User"))
                store.Users.Add(Read(u, new Node()));
            foreach (XmlElement g in xml.DocumentElement.SelectNodes("Group"))
                store.Groups.Add(Read(g, new Node()));
        }

        private static XmlDocument ToXml(IEnumerable<BatchClassDef> classes, Store all)
        {
            var xml = new XmlDocument();
            XmlElement root = xml.AppendChild(xml.CreateElement("BatchClasses")) as XmlElement;
            var fieldTypes = all == null ? new List<FieldTypeDef>() : new List<FieldTypeDef>(all.FieldTypes);
            var docs = all == null ? new List<DocumentClassDef>() : new List<DocumentClassDef>(all.DocumentClasses);
            var folders = all == null ? new List<FolderClassDef>() : new List<FolderClassDef>(all.FolderClasses);
            foreach (BatchClassDef c in classes)
            {
                XmlElement e = Write(root, "BatchClass", c);
                if (all != null)
                    e.SetAttribute("ID", c.ID.ToString(CultureInfo.InvariantCulture));
                foreach (DocumentClassDef d in c.DocumentClasses)
                {
                    Write(e, "DocumentClass", d);
                    if (!docs.Contains(d))
                        docs.Add(d);
                }
                foreach (FolderClassDef f in c.FolderClasses)
                {
                    Write(e, "FolderClass", f);
                    if (!folders.Contains(f))
                        folders.Add(f);
                }
                WriteFields(e, "BatchField", c.BatchFields, fieldTypes);
                c.Users.ForEach(u => Write(e, "User", u));
                c.Groups.ForEach(g => Write(e, "Group", g));
                c.Queues.ForEach(q => Write(e, "Queue", q));
            }
            if (all != null)
            {
                all.Users.ForEach(u => Write(root, "User", u));
                all.Groups.ForEach(g => Write(root, "Group", g));
            }
            foreach (DocumentClassDef d in docs)
            {
                XmlElement e = Write(root, "DocumentClass", d);
                WriteFields(e, "IndexField", d.IndexFields, fieldTypes);
                d.FormTypes.ForEach(f => Write(e, "FormType", f, true));
            }
            foreach (FolderClassDef f in folders)
                WriteFields(Write(root, "FolderClass", f), "IndexField", f.IndexFields, fieldTypes);
            foreach (FieldTypeDef t in fieldTypes)
            {
                XmlElement e = Write(root, "FieldType", t, true);
                t.SuggestedValues.ForEach(v => e.AppendChild(xml.CreateElement("SuggestedValue")).InnerText = v);
            }
            return xml;
        }

        /// <summary>Imports the named batch classes of the file (all of them when no name is given).</summary>
        public static void Import(string file, List<string> names, int transferMode)
        {
            var xml = new XmlDocument();
            xml.Load(file);
            Import(xml, Store.Current, names, transferMode, false);
        }

        private static void Import(XmlDocument xml, Store s, List<string> names, int transferMode, bool keepIDs)
        {
            XmlElement root = xml.DocumentElement;
            var types = new Dictionary<string, FieldTypeDef>(StringComparer.OrdinalIgnoreCase);
            foreach (XmlElement e in root.SelectNodes("FieldType"))
            {
                var t = Read(e, new FieldTypeDef());
                foreach (XmlElement v in e.SelectNodes("SuggestedValue"))
                    t.SuggestedValues.Add(v.InnerText);
                types[t.Name] = Merge(s.FieldTypes, t, transferMode);
            }
            var docs = new Dictionary<string, DocumentClassDef>(StringComparer.OrdinalIgnoreCase);
            foreach (XmlElement e in root.SelectNodes("DocumentClass"))
            {
                var d = Read(e, new DocumentClassDef());
                ReadFields(e, "IndexField", d.IndexFields, types);
                foreach (XmlElement f in e.SelectNodes("FormType"))
                    d.FormTypes.Add(Read(f, new FormTypeDef { DocumentClass = d }));
                docs[d.Name] = Merge(s.DocumentClasses, d, transferMode);
            }
            var folders = new Dictionary<string, FolderClassDef>(StringComparer.OrdinalIgnoreCase);
            foreach (XmlElement e in root.SelectNodes("FolderClass"))
            {
                var f = Read(e, new FolderClassDef());
                ReadFields(e, "IndexField", f.IndexFields, types);
                folders[f.Name] = Merge(s.FolderClasses, f, transferMode);
            }
            foreach (XmlElement e in root.SelectNodes("BatchClass"))
            {
                if (names.Count > 0 && !names.Contains(e.GetAttribute("Name"), StringComparer.OrdinalIgnoreCase))
                    continue;
                var c = Read(e, new BatchClassDef());
                c.ID = keepIDs ? int.Parse(e.GetAttribute("ID"), CultureInfo.InvariantCulture) : s.NextBatchClassID++;
                s.NextBatchClassID = Math.Max(s.NextBatchClassID, c.ID + 1);
                foreach (XmlElement d in e.SelectNodes("DocumentClass"))
                    c.DocumentClasses.Add(docs[d.GetAttribute("Name")]);
                foreach (XmlElement f in e.SelectNodes("FolderClass"))
                    c.FolderClasses.Add(folders[f.GetAttribute("Name")]);
                ReadFields(e, "BatchField", c.BatchFields, types);
                foreach (XmlElement u in e.SelectNodes("User"))
                    c.Users.Add(Read(u, new Node()));
                foreach (XmlElement g in e.SelectNodes("Group"))
                    c.Groups.Add(Read(g, new Node()));
                foreach (XmlElement q in e.SelectNodes("Queue"))
                    c.Queues.Add(Read(q, new Node()));
                Merge(s.BatchClasses, c, transferMode);
            }
        }

        /// <summary>Adds an imported definition; a name already there is kept, renamed or replaced as the mode says.</summary>
        private static T Merge<T>(List<T> items, T item, int transferMode) where T : Node
        {
            T old = Store.Find(items, item.Name);
            if (old == null)
            {
                items.Add(item);
                return item;
            }
            if (transferMode == TransferModeIgnoreDuplicates)
                return old;
            if (transferMode == TransferModeRenameDuplicates)
            {
                string name = item.Name;
                for (int i = 1; Store.Find(items, name) != null; i++)
                    name = item.Name + "_" + i;
                item.Name = name;
                items.Add(item);
                return item;
            }
            items[items.IndexOf(old)] = item;
            return item;
        }

        private static XmlElement Write(XmlElement parent, string tag, Node node, bool full = false)
        {
            XmlElement e = (XmlElement)parent.AppendChild(parent.OwnerDocument.CreateElement(tag));
            e.SetAttribute("Name", node.Name);
            if (tag == "DocumentClass" && parent.Name == "BatchClass" || tag == "FolderClass" && parent.Name == "BatchClass"
                || tag == "User" || tag == "Group")
                return e;
            e.SetAttribute("Description", node.Description);
            if (node is BatchClassDef c)
            {
                e.SetAttribute("Published", c.Published ? "1" : "0");
                e.SetAttribute("PublishTime", c.PublishTime.ToString("o"));
            }
            foreach (KeyValuePair<string, object> setting in node.Settings)
            {
                if (setting.Value is IConvertible value)
                {
                    XmlElement s = (XmlElement)e.AppendChild(parent.OwnerDocument.CreateElement("Setting"));
                    s.SetAttribute("Key", setting.Key);
                    s.SetAttribute("Value", value.ToString(CultureInfo.InvariantCulture));
                }
            }
            return e;
        }

        private static void WriteFields(XmlElement parent, string tag, List<IndexFieldDef> fields, List<FieldTypeDef> types)
        {
            foreach (IndexFieldDef f in fields)
            {
                Write(parent, tag, f).SetAttribute("FieldType", f.FieldType?.Name ?? "");
                if (f.FieldType != null && !types.Contains(f.FieldType))
                    types.Add(f.FieldType);
            }
        }

        private static T Read<T>(XmlElement e, T node) where T : Node
        {
            node.Name = e.GetAttribute("Name");
            node.Description = e.GetAttribute("Description");
            foreach (XmlElement s in e.SelectNodes("Setting"))
                node.Settings[s.GetAttribute("Key")] = s.GetAttribute("Value");
            if (node is BatchClassDef c)
            {
                c.Published = e.GetAttribute("Published") == "1";
                DateTime.TryParse(e.GetAttribute("PublishTime"), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, out c.PublishTime);
            }
            return node;
        }

        private static void ReadFields(XmlElement parent, string tag, List<IndexFieldDef> fields, Dictionary<string, FieldTypeDef> types)
        {
            foreach (XmlElement e in parent.SelectNodes(tag))
            {
                var f = Read(e, new IndexFieldDef());
                types.TryGetValue(e.GetAttribute("FieldType"), out f.FieldType);
                fields.Add(f);
            }
        }
    }
}
