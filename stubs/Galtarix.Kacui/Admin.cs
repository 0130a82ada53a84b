// Stand-in for the native Administration-module objects (batch classes, document classes, form types, index fields,
// field types, users, queues), numbered as the Administration-module interop reads and writes them. Each change is
// written to the suite's database at once (Catalog).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace Galtarix.Kacui
{
    public class AdminLoginProxyClass : AdminLoginProxy
    {
        private AdminLoginApi m_oLogin;

        public object GetLogin() => m_oLogin = new AdminLoginApi();

        /// <summary>The Administration application of the user who logged in through the login object.</summary>
        public object GetAdminApi() => m_oLogin?.User == null ? null : new AdminApplicationApi();

        public void SetLicInstanceID(int lInstanceID) => new ImportLoginProxyClass().SetLicInstanceID(lInstanceID);
    }

    /// <summary>The Administration login: 5902 logs in, 5903 logs out.</summary>
    internal class AdminLoginApi : OleApiBase
    {
        internal string User;
        internal AdminLoginApi() : base(null) { }

        protected override object Call(int n, object[] args)
        {
            switch (n)
            {
                case 5902:
                    User = Str(Arg(args, 2));
                    Store.Current = Catalog.LoadStore();
                    if (Store.Find(Store.Current.Users, User) == null)
                    {
                        Store.Current.Users.Add(new Node { Name = User });
                        Catalog.SaveStore(Store.Current);
                    }
                    return null;
                case 5903: User = null; return null;
                default: return base.Call(n, args);
            }
        }
    }

    /// <summary>An Administration object: what a caller sets or calls on it is saved with the setup.</summary>
    internal abstract class AdminApi : OleApiBase
    {
        internal AdminApi(Node node) : base(node) { }
        protected override void Changed() => Catalog.SaveStore(Store.Current);
    }

    internal class AdminApplicationApi : AdminApi
    {
        internal AdminApplicationApi() : base(null) { }

        private static Store S => Store.Current;

        protected override object Get(int n, object index)
        {
            switch (n)
            {
                case 1050: return new ListApi<BatchClassDef>(() => S.BatchClasses, c => new AdminBatchClassApi(c));
                case 1051: return new ListApi<DocumentClassDef>(() => S.DocumentClasses, c => new AdminDocumentClassApi(c));
                case 1052: return new ListApi<FolderClassDef>(() => S.FolderClasses, c => new AdminFolderClassApi(c));
                case 1053: return new ListApi<FieldTypeDef>(() => S.FieldTypes, f => new AdminFieldTypeApi(f));
                case 1057: return new ListApi<Node>(() => S.Groups, g => new NamedApi(g, 0x780));
                case 1059: return new ListApi<Node>(() => S.Users, u => new NamedApi(u, 1940));
                case 1054: return new ListApi<Node>(Catalog.Processes, q => new NamedApi(q, 1891));
                case 1055:
                case 1056:
                case 1058: return new ListApi<Node>(() => new List<Node>(), x => null);
                case 1060: return new ValueListApi(() => new List<string>());
                default: return base.Get(n, index);
            }
        }

        protected override object Call(int n, object[] args)
        {
            string name = Str(Arg(args, 2));
            switch (n)
            {
                case 1070: Add(S.BatchClasses, new BatchClassDef { Name = name, ID = S.NextBatchClassID++ }); return null;
                case 1071:
                    BatchClassDef deleted = NodeOf<BatchClassDef>(Arg(args, 2));
                    S.BatchClasses.Remove(deleted);
                    if (deleted != null)
                        Catalog.Unpublish(deleted);
                    return null;
                case 1072: Add(S.DocumentClasses, new DocumentClassDef { Name = name }); return null;
                case 1073:
                    DocumentClassDef doc = NodeOf<DocumentClassDef>(Arg(args, 2));
                    S.DocumentClasses.Remove(doc);
                    S.BatchClasses.ForEach(c => c.DocumentClasses.Remove(doc));
                    return null;
                case 1074: Add(S.FolderClasses, new FolderClassDef { Name = name }); return null;
                case 1075: S.FolderClasses.Remove(NodeOf<FolderClassDef>(Arg(args, 2))); return null;
                case 1076: Add(S.FieldTypes, new FieldTypeDef { Name = name }); return null;
                case 1077: S.FieldTypes.Remove(NodeOf<FieldTypeDef>(Arg(args, 2))); return null;
                case 1078:
                    Definitions.Export(Names(Arg(args, 2)).Select(x => Find(S.BatchClasses, x)), Str(Arg(args, 5)));
                    return null;
                case 1079:
                    Definitions.Import(Str(Arg(args, 2)), Names(Arg(args, 3)).ToList(), Int(Arg(args, 4)));
                    return null;
                case 150: Store.LogError(args); return null;
                default: return base.Call(n, args);
            }
        }

        internal static void Add<T>(List<T> items, T item) where T : Node
        {
            if (string.IsNullOrEmpty(item.Name))
                throw Error("A name is required.");
            if (Store.Find(items, item.Name) != null)
                throw Error("'" + item.Name + "' already exists.");
            items.Add(item);
        }

        internal static T Find<T>(List<T> items, string name) where T : Node
        {
            return Store.Find(items, name) ?? throw Error("'" + name + "' does not exist.");
        }

        /// <summary>The names in a collection that a caller handed in.</summary>
        internal static IEnumerable<string> Names(object collection)
        {
            if (collection is IEnumerable items)
                foreach (object item in items)
                    yield return Str(Unwrap(item));
        }
    }

    /// <summary>A user or group: only its name.</summary>
    internal class NamedApi : OleApiBase
    {
        private readonly int m_nName;
        internal NamedApi(Node node, int nName) : base(node) { m_nName = nName; }
        protected override object Get(int n, object index) => n == m_nName ? Node.Name : base.Get(n, index);
    }

    internal class AdminBatchClassApi : AdminApi
    {
        private BatchClassDef C => (BatchClassDef)Node;
        internal AdminBatchClassApi(BatchClassDef c) : base(c) { }

        protected override object Get(int n, object index)
        {
            switch (n)
            {
                case 1151: return C.Name;
                case 1152: return C.Description;
                case 1134: return C.Published;
                case 1135: return new ValueListApi(() => new List<string>());
                case 1136: return new ValueListApi(() => C.PublishErrors.Select(e => e.Name).ToList());
                case 1139: return new ListApi<DocumentClassDef>(() => C.DocumentClasses, d => new AdminDocumentClassApi(d));
                case 1140: return new ListApi<FolderClassDef>(() => C.FolderClasses, f => new AdminFolderClassApi(f));
                case 1150: return new ListApi<IndexFieldDef>(() => C.BatchFields, f => new AdminBatchFieldApi(f));
                case 1154: return new ListApi<Node>(() => C.Users, u => new NamedApi(u, 1940));
                case 1155: return new ListApi<Node>(() => C.Groups, g => new NamedApi(g, 0x780));
                case 1160: return new ListApi<Node>(() => C.Queues, q => new NamedApi(q, 1891));
                default: return base.Get(n, index);
            }
        }

        protected override void Set(int n, object index, object value)
        {
            if (n == 1152)
                C.Description = Str(value);
            else
                base.Set(n, index, value);
        }

        protected override object Call(int n, object[] args)
        {
            switch (n)
            {
                case 1006:
                    Definitions.Export(new[] { C }, Str(Arg(args, 2)));
                    return true;
                case 1165: AddOnce(C.DocumentClasses, NodeOf<DocumentClassDef>(Arg(args, 2))); return null;
                case 1166: C.DocumentClasses.Remove(NodeOf<DocumentClassDef>(Arg(args, 2))); return null;
                case 1145: AddOnce(C.FolderClasses, NodeOf<FolderClassDef>(Arg(args, 2))); return null;
                case 1146: C.FolderClasses.Remove(NodeOf<FolderClassDef>(Arg(args, 2))); return null;
                case 2200: Assign(C.Users, Arg(args, 2), true); return null;
                case 2201: Assign(C.Users, Arg(args, 2), false); return null;
                case 2202: Assign(C.Groups, Arg(args, 2), true); return null;
                case 2203: Assign(C.Groups, Arg(args, 2), false); return null;
                case 1141:
                    AdminApplicationApi.Add(C.BatchFields, new IndexFieldDef { Name = Str(Arg(args, 2)), FieldType = FieldTypeOf(Arg(args, 3)) });
                    return null;
                case 1142: C.BatchFields.Remove(NodeOf<IndexFieldDef>(Arg(args, 2))); return null;
                case 1167:
                    Node queue = Queue(Arg(args, 2));
                    Node previous = NodeOf<Node>(Arg(args, 3));
                    C.Queues.RemoveAll(q => q.Name == queue.Name);
                    C.Queues.Insert(previous == null ? 0 : C.Queues.FindIndex(q => q.Name == previous.Name) + 1, queue);
                    return null;
                case 1168:
                    Node added = Queue(Arg(args, 2));
                    C.Queues.RemoveAll(q => q.Name == added.Name);
                    int at = C.Queues.FindIndex(q => Int(q.Settings["ProcessID"]) > Int(added.Settings["ProcessID"]));
                    C.Queues.Insert(at < 0 ? C.Queues.Count : at, added);
                    return null;
                case 1169:
                    Node removed = Queue(Arg(args, 2));
                    C.Queues.RemoveAll(q => q.Name == removed.Name);
                    return null;
                case 1143:
                    Publish();
                    if (C.Published)
                        Catalog.Publish(C);
                    return null;
                case 1144:
                    C.Published = false;
                    Catalog.Unpublish(C);
                    return null;
                default: return base.Call(n, args);
            }
        }

        /// <summary>A batch class publishes when each of its document classes has a form type and each field a type.</summary>
        private void Publish()
        {
            C.PublishErrors.Clear();
            if (C.DocumentClasses.Count == 0)
                C.PublishErrors.Add(new Node { Name = "Batch class '" + C.Name + "' has no document class." });
            foreach (DocumentClassDef doc in C.DocumentClasses)
            {
                if (doc.FormTypes.Count == 0)
                    C.PublishErrors.Add(new Node { Name = "Document class '" + doc.Name + "' has no form type." });
                foreach (IndexFieldDef field in doc.IndexFields.Where(f => f.FieldType == null))
                    C.PublishErrors.Add(new Node { Name = "Index field '" + field.Name + "' of document class '" + doc.Name + "' has no field type." });
            }
            C.Published = C.PublishErrors.Count == 0;
            if (C.Published)
                C.PublishTime = DateTime.Now;
        }

        /// <summary>A module of the installation, as the application's queues give it.</summary>
        private static Node Queue(object api) => NodeOf<Node>(api) ?? throw Error("A queue is required.");

        private static void Assign(List<Node> assigned, object names, bool add)
        {
            foreach (string name in AdminApplicationApi.Names(names))
            {
                Node node = Store.Find(assigned, name);
                if (add && node == null)
                    assigned.Add(new Node { Name = name });
                else if (!add && node != null)
                    assigned.Remove(node);
            }
        }

        internal static void AddOnce<T>(List<T> items, T item) where T : Node
        {
            if (item == null)
                throw Error("No object was given.");
            if (!items.Contains(item))
                items.Add(item);
        }

        internal static FieldTypeDef FieldTypeOf(object api)
        {
            return NodeOf<FieldTypeDef>(api) ?? throw Error("A field type is required.");
        }
    }

    internal class AdminDocumentClassApi : AdminApi
    {
        private DocumentClassDef C => (DocumentClassDef)Node;
        internal AdminDocumentClassApi(DocumentClassDef c) : base(c) { }

        protected override object Get(int n, object index)
        {
            switch (n)
            {
                case 1171: return C.Name;
                case 1172: return C.Description;
                case 1173: return new ListApi<IndexFieldDef>(() => C.IndexFields, f => new AdminIndexFieldApi(f));
                case 1175: return new ListApi<FormTypeDef>(() => C.FormTypes, f => new AdminFormTypeApi(f));
                case 1177: return new ListApi<Node>(() => new List<Node>(), x => null);
                default: return base.Get(n, index);
            }
        }

        protected override void Set(int n, object index, object value)
        {
            if (n == 1172)
                C.Description = Str(value);
            else
                base.Set(n, index, value);
        }

        protected override object Call(int n, object[] args)
        {
            switch (n)
            {
                case 1180:
                    AdminApplicationApi.Add(C.IndexFields, new IndexFieldDef { Name = Str(Arg(args, 2)), FieldType = AdminBatchClassApi.FieldTypeOf(Arg(args, 3)) });
                    return null;
                case 1181: C.IndexFields.Remove(NodeOf<IndexFieldDef>(Arg(args, 2))); return null;
                case 1182:
                    string name = Str(Arg(args, 2));
                    if (Store.Current.DocumentClasses.Any(d => Store.Find(d.FormTypes, name) != null))
                        throw Error("Form type '" + name + "' already exists.");
                    AdminApplicationApi.Add(C.FormTypes, new FormTypeDef { Name = name, DocumentClass = C });
                    return null;
                case 1183: C.FormTypes.Remove(NodeOf<FormTypeDef>(Arg(args, 2))); return null;
                default: return base.Call(n, args);
            }
        }
    }

    internal class AdminFormTypeApi : AdminApi
    {
        internal AdminFormTypeApi(FormTypeDef f) : base(f) { }

        protected override object Get(int n, object index)
        {
            switch (n)
            {
                case 1201: return Node.Name;
                case 1203: return Node.Description;
                case 1204: return new ListApi<Node>(() => new List<Node>(), x => null);
                default: return base.Get(n, index);
            }
        }

        protected override void Set(int n, object index, object value)
        {
            if (n == 1203)
                Node.Description = Str(value);
            else
                base.Set(n, index, value);
        }
    }

    internal class AdminIndexFieldApi : AdminApi
    {
        private IndexFieldDef F => (IndexFieldDef)Node;
        internal AdminIndexFieldApi(IndexFieldDef f) : base(f) { }

        protected override object Get(int n, object index)
        {
            switch (n)
            {
                case 0x4A4: return F.Name;
                case 0x4A5: return F.FieldType == null ? null : new AdminFieldTypeApi(F.FieldType);
                default: return base.Get(n, index);
            }
        }

        protected override void Set(int n, object index, object value)
        {
            if (n == 0x4A5)
                F.FieldType = AdminBatchClassApi.FieldTypeOf(value);
            else
                base.Set(n, index, value);
        }
    }

    internal class AdminBatchFieldApi : AdminApi
    {
        private IndexFieldDef F => (IndexFieldDef)Node;
        internal AdminBatchFieldApi(IndexFieldDef f) : base(f) { }

        protected override object Get(int n, object index)
        {
            switch (n)
            {
                case 1861: return F.Name;
                case 1862: return F.FieldType == null ? null : new AdminFieldTypeApi(F.FieldType);
                default: return base.Get(n, index);
            }
        }

        protected override void Set(int n, object index, object value)
        {
            if (n == 1862)
                F.FieldType = AdminBatchClassApi.FieldTypeOf(value);
            else
                base.Set(n, index, value);
        }
    }

    internal class AdminFieldTypeApi : AdminApi
    {
        private FieldTypeDef F => (FieldTypeDef)Node;
        internal AdminFieldTypeApi(FieldTypeDef f) : base(f) { }

        protected override object Get(int n, object index)
        {
            switch (n)
            {
                case 1750: return F.Name;
                case 1752: return F.Description;
                case 1758: return new ValueListApi(() => F.SuggestedValues);
                default: return base.Get(n, index);
            }
        }

        protected override void Set(int n, object index, object value)
        {
            if (n == 1752)
                F.Description = Str(value);
            else
                base.Set(n, index, value);
        }

        protected override object Call(int n, object[] args)
        {
            string value = Str(Arg(args, 2));
            switch (n)
            {
                case 1065:
                    if (!F.SuggestedValues.Contains(value))
                        F.SuggestedValues.Add(value);
                    return null;
                case 1066: F.SuggestedValues.Remove(value); return null;
                default: return base.Call(n, args);
            }
        }
    }

    internal class AdminFolderClassApi : AdminApi
    {
        private FolderClassDef C => (FolderClassDef)Node;
        internal AdminFolderClassApi(FolderClassDef c) : base(c) { }

        protected override object Get(int n, object index)
        {
            switch (n)
            {
                case 2031: return C.Name;
                case 2032: return C.Description;
                case 2033: return new ListApi<IndexFieldDef>(() => C.IndexFields, f => new AdminIndexFieldApi(f));
                default: return base.Get(n, index);
            }
        }

        protected override object Call(int n, object[] args)
        {
            switch (n)
            {
                case 2040:
                    AdminApplicationApi.Add(C.IndexFields, new IndexFieldDef { Name = Str(Arg(args, 2)), FieldType = AdminBatchClassApi.FieldTypeOf(Arg(args, 3)) });
                    return null;
                case 2041: C.IndexFields.Remove(NodeOf<IndexFieldDef>(Arg(args, 2))); return null;
                default: return base.Call(n, args);
            }
        }
    }
}
