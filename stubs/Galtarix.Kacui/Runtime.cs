// Stand-in for the native Capture-module runtime objects (login, application, batch contents), numbered as the
// Capture-module interop reads and writes them.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using Galtarix.RENLETEC.ACLicClnt;

namespace Galtarix.Kacui
{
    public class ImportLoginProxyClass : ImportLoginProxy
    {
        public object GetLogin() => new LoginApi();

        /// <summary>Joins the licence client under the module's instance; a refusal is the missing hardware key.</summary>
        public void SetLicInstanceID(int lInstanceID)
        {
            try
            {
                new LicClientConnection().InitWithName("AscentCaptureModule" + lInstanceID);
            }
            catch (LicClientException e)
            {
                throw new System.Runtime.InteropServices.COMException(e.Message, -2146828263);
            }
        }
    }

    /// <summary>The import login: 72 logs in and gives the application, 73 logs out, 74 logs an error.</summary>
    internal class LoginApi : OleApiBase
    {
        internal LoginApi() : base(null) { }

        protected override object Call(int n, object[] args)
        {
            switch (n)
            {
                case 72:
                    Store.Current = Catalog.LoadStore();
                    Catalog.LoadPublished(Store.Current);
                    return new ApplicationApi(Str(Arg(args, 2)));
                case 73: return null;
                case 74: Store.LogError(args); return null;
                default: return base.Call(n, args);
            }
        }
    }

    /// <summary>The module's application: its batch classes, the batches it may open and the one it has open.</summary>
    internal class ApplicationApi : OleApiBase
    {
        private readonly string m_strUser;
        private readonly string m_strLockID = Guid.NewGuid().ToString("B");
        private BatchData m_oActive;

        internal ApplicationApi(string user) : base(null)
        {
            m_strUser = user;
        }

        private static Store S => Store.Current;

        protected override object Get(int n, object index)
        {
            switch (n)
            {
                case 100: return m_oActive == null ? null : new BatchApi(m_oActive);
                case 106:
                    return new ListApi<BatchClassDef>(() => S.BatchClasses.Where(c => c.Published).ToList(), c => new BatchClassApi(c));
                case 108:
                    return new ListApi<BatchData>(() => Catalog.Available(S), b => new AvailableBatchApi(b));
                default: return base.Get(n, index);
            }
        }

        protected override object Call(int n, object[] args)
        {
            switch (n)
            {
                case 120:
                case 127:
                    return CreateBatch(NodeOf<BatchClassDef>(Arg(args, 2)), Str(Arg(args, 3)), n == 127 ? Str(Arg(args, 4)) : null);
                case 121: CloseActive(Store.StateReady, ""); return null;
                case 122:
                    Catalog.Delete(ActiveBatch());
                    m_oActive = null;
                    return null;
                case 123: CloseActive(Store.StateSuspended, ""); return null;
                case 124: CloseActive(Store.StateError, Str(Arg(args, 2))); return null;
                case 125: return Open(NodeOf<BatchData>(Arg(args, 2)));
                case 126:
                    int state = Int(Arg(args, 3));
                    IEnumerable<BatchData> ready = Catalog.Available(S).Where(b => (b.State & state) != 0);
                    IOrderedEnumerable<BatchData> sorted = Bool(Arg(args, 2)) ? ready.OrderByDescending(b => b.Priority) : ready.OrderBy(b => b.Priority);
                    if (m_oActive != null)
                        throw Error("Batch '" + m_oActive.Name + "' is still open.");
                    BatchData next = sorted.ThenBy(b => b.ID).FirstOrDefault(b => Catalog.Lock(b.ID, m_strLockID));
                    return next == null ? null : Opened(next);
                case 150: Store.LogError(args); return null;
                default: return base.Call(n, args);
            }
        }

        private BatchData ActiveBatch()
        {
            if (m_oActive == null)
                throw Error("No batch is open.");
            return m_oActive;
        }

        private object CreateBatch(BatchClassDef batchClass, string name, string guid)
        {
            if (batchClass == null || !batchClass.Published)
                throw new System.Runtime.InteropServices.COMException("The batch class does not exist or is not published.", unchecked((int)0x800A0839));
            if (m_oActive != null)
                throw Error("Batch '" + m_oActive.Name + "' is still open.");
            var batch = new BatchData
            {
                BatchClass = batchClass,
                State = Store.StateInProgress,
                StationID = Environment.MachineName,
                Priority = Int(Setting(batchClass, 1163))
            };
            batch.Name = string.IsNullOrEmpty(name) ? batchClass.Name + " " + batch.CreateTime.ToString("G", CultureInfo.CurrentCulture) : name;
            if (!string.IsNullOrEmpty(guid))
                batch.Guid = guid;
            batch.Settings["CreatedBy"] = m_strUser;
            foreach (IndexFieldDef def in batchClass.BatchFields)
                batch.BatchFields.Add(Store.NewValue(def));
            Catalog.Create(batch, m_strUser, m_strLockID, string.IsNullOrEmpty(name));
            m_oActive = batch;
            return new BatchApi(batch);
        }

        private object Open(BatchData batch)
        {
            if (batch == null)
                throw Error("The batch is not available.");
            if (m_oActive != null)
                throw Error("Batch '" + m_oActive.Name + "' is still open.");
            if (!Catalog.Lock(batch.ID, m_strLockID))
                throw Error("Batch '" + batch.Name + "' is in use.");
            return Opened(batch);
        }

        /// <summary>Reads the batch that this application has locked and makes it the active one.</summary>
        private object Opened(BatchData available)
        {
            var batch = new BatchData
            {
                ID = available.ID, Name = available.Name, BatchClass = available.BatchClass, Priority = available.Priority,
                CreateTime = available.CreateTime, Guid = available.Guid, State = Store.StateInProgress, StationID = Environment.MachineName
            };
            Catalog.Read(batch);
            m_oActive = batch;
            return new BatchApi(batch);
        }

        private void CloseActive(int state, string error)
        {
            BatchData batch = ActiveBatch();
            Catalog.Close(batch, state, error);
            m_oActive = null;
        }

        internal static object Setting(Node node, int n) => node.Settings.TryGetValue(n.ToString(), out object v) ? v : null;
    }

    /// <summary>A published batch class as the modules see it.</summary>
    internal class BatchClassApi : OleApiBase
    {
        private BatchClassDef C => (BatchClassDef)Node;
        internal BatchClassApi(BatchClassDef c) : base(c) { }

        protected override object Get(int n, object index)
        {
            switch (n)
            {
                case 5000: return C.Name;
                case 5001: return C.Description;
                case 5002: return C.PublishTime.ToString(CultureInfo.CurrentCulture);
                default: return base.Get(n, index);
            }
        }
    }

    internal class DocumentClassApi : OleApiBase
    {
        private DocumentClassDef C => (DocumentClassDef)Node;
        internal DocumentClassApi(DocumentClassDef c) : base(c) { }

        protected override object Get(int n, object index)
        {
            switch (n)
            {
                case 5100: return C.Name;
                case 5101: return C.Description;
                case 5102: return new ListApi<FormTypeDef>(() => C.FormTypes, f => new FormTypeApi(f));
                case 5104: return new ListApi<Node>(() => new List<Node>(), x => null);
                default: return base.Get(n, index);
            }
        }
    }

    internal class FormTypeApi : OleApiBase
    {
        private FormTypeDef F => (FormTypeDef)Node;
        internal FormTypeApi(FormTypeDef f) : base(f) { }

        protected override object Get(int n, object index)
        {
            switch (n)
            {
                case 5200: return F.Name;
                case 5201: return F.Description;
                case 5202: return new DocumentClassApi(F.DocumentClass);
                default: return base.Get(n, index);
            }
        }
    }

    internal class FolderClassApi : OleApiBase
    {
        internal FolderClassApi(FolderClassDef f) : base(f) { }

        protected override object Get(int n, object index)
        {
            switch (n)
            {
                case 5500: return Node.Name;
                case 5501: return Node.Description;
                default: return base.Get(n, index);
            }
        }
    }

    internal class AvailableBatchApi : OleApiBase
    {
        private BatchData B => (BatchData)Node;
        internal AvailableBatchApi(BatchData b) : base(b) { }

        protected override object Get(int n, object index)
        {
            switch (n)
            {
                case 780: return B.Name;
                case 781: return B.BatchClass.Name;
                case 782: return B.CreateTime;
                case 783: return B.State;
                case 784: return B.Priority;
                case 785: return B.StationID;
                case 786: return B.State == Store.StateError;
                default: return base.Get(n, index);
            }
        }
    }

    internal class BatchApi : OleApiBase
    {
        private BatchData B => (BatchData)Node;
        internal BatchApi(BatchData b) : base(b) { }

        protected override object Get(int n, object index)
        {
            switch (n)
            {
                case 200: return B.Name;
                case 201: return B.Description;
                case 202: return B.ID;
                case 203: return B.BatchClass.Name;
                case 204: return B.BatchClass.ID;
                case 205: return B.Documents.Count;
                case 207: return new ListApi<DocumentData>(() => B.Documents, d => new DocumentApi(d));
                case 208: return B.LoosePages.Count;
                case 209: return new ListApi<PageData>(() => B.LoosePages, p => new PageApi(p));
                case 211: return new ListApi<DocumentClassDef>(() => B.BatchClass.DocumentClasses, c => new DocumentClassApi(c));
                case 212: return new ListApi<FormTypeDef>(() => B.BatchClass.FormTypes.ToList(), f => new FormTypeApi(f));
                case 213: return B.Priority;
                case 214: return B.BatchClass.PublishTime;
                case 215: return B.CreateTime;
                case 218: return new ListApi<FieldValue>(() => B.BatchFields, f => new BatchFieldApi(f));
                case 219: return new ListApi<Node>(() => new List<Node>(), x => null);
                case 228: return B.Folders.Count;
                case 229: return new ListApi<FolderData>(() => B.Folders, f => new FolderApi(f));
                case 244: return B.Guid;
                case 249: return new ListApi<FolderClassDef>(() => B.BatchClass.FolderClasses, f => new FolderClassApi(f));
                case 268: return new BatchClassApi(B.BatchClass);
                default: return base.Get(n, index);
            }
        }

        protected override void Set(int n, object index, object value)
        {
            switch (n)
            {
                case 200: B.Name = Str(value); break;
                case 201: B.Description = Str(value); break;
                case 213: B.Priority = Int(value); break;
                default: base.Set(n, index, value); break;
            }
        }

        protected override object Call(int n, object[] args)
        {
            switch (n)
            {
                case 230:
                case 238:
                    var doc = new DocumentData { ID = B.NextObjectID++, Batch = B };
                    if (n == 238 && !string.IsNullOrEmpty(Str(Arg(args, 3))))
                        doc.Settings["327"] = Str(Arg(args, 3));
                    Insert(B.Documents, doc, NodeOf<DocumentData>(Arg(args, 2)));
                    return new DocumentApi(doc);
                case 231:
                    DocumentData deleted = NodeOf<DocumentData>(Arg(args, 2));
                    B.Documents.Remove(deleted);
                    deleted?.Folder?.Documents.Remove(deleted);
                    return null;
                case 232:
                case 240:
                    return ImportFile(Str(Arg(args, 2)));
                case 233:
                    PageData page = NodeOf<PageData>(Arg(args, 2));
                    if (page != null)
                        (page.Document == null ? B.LoosePages : page.Document.Pages).Remove(page);
                    return null;
                case 234:
                case 239:
                    var folder = new FolderData { ID = B.NextObjectID++, Batch = B };
                    B.Folders.Add(folder);
                    return new FolderApi(folder);
                case 235:
                    FolderData gone = NodeOf<FolderData>(Arg(args, 2));
                    if (gone != null)
                        (gone.Parent == null ? B.Folders : gone.Parent.Folders).Remove(gone);
                    return null;
                default: return base.Call(n, args);
            }
        }

        /// <summary>
        /// Each file becomes a loose page; several files come as quoted names one after the other ("a.tif""b.tif").
        /// The batch's image folder gets a copy of each, under its own name unless the batch has a page of that name.
        /// </summary>
        private object ImportFile(string files)
        {
            var imported = new List<PageData>();
            string[] names = files.Contains("\"") ? files.Split(new[] { '"' }, StringSplitOptions.RemoveEmptyEntries) : new[] { files };
            foreach (string name in names)
            {
                if (!File.Exists(name))
                    throw Error("The file '" + name + "' cannot be found.");
            }
            foreach (string name in names)
                imported.Add(ImportPage(name));
            return new ListApi<PageData>(() => imported, p => new PageApi(p));
        }

        private PageData ImportPage(string file)
        {
            var page = new PageData { ID = B.NextObjectID++, Batch = B };
            page.Settings["412"] = file;
            string target = Catalog.ImageFolder(B);
            Directory.CreateDirectory(target);
            page.FileName = Path.Combine(target, Path.GetFileName(file));
            if (B.AllPages.Any(p => p.FileName == page.FileName))
                page.FileName = Path.Combine(target, page.ID.ToString("X8") + "_" + Path.GetFileName(file));
            File.Copy(file, page.FileName, true);
            page.Settings["410"] = B.AllPages.Count() + 1;
            B.LoosePages.Add(page);
            return page;
        }

        internal static void Insert<T>(List<T> list, T item, T before) where T : class
        {
            int at = before == null ? -1 : list.IndexOf(before);
            if (at < 0)
                list.Add(item);
            else
                list.Insert(at, item);
        }
    }

    internal class DocumentApi : OleApiBase
    {
        private DocumentData D => (DocumentData)Node;
        internal DocumentApi(DocumentData d) : base(d) { }

        protected override object Get(int n, object index)
        {
            switch (n)
            {
                case 300: return D.FormType?.DocumentClass.Name ?? "";
                case 302: return D.FormType?.Name ?? "";
                case 303:
                case 317: return D.ID;
                case 304: return D.Batch.Documents.IndexOf(D) + 1;
                case 305: return D.Pages.Count;
                case 306: return new ListApi<PageData>(() => D.Pages, p => new PageApi(p));
                case 308: return D.IndexFields.Count;
                case 309: return new ListApi<FieldValue>(() => D.IndexFields, f => new IndexFieldApi(f));
                case 318: return D.FormType == null ? null : new FormTypeApi(D.FormType);
                case 325: return D.Folder == null ? null : new FolderApi(D.Folder);
                case 326: return new BatchApi(D.Batch);
                default: return base.Get(n, index);
            }
        }

        protected override void Set(int n, object index, object value)
        {
            if (n != 318)
            {
                base.Set(n, index, value);
                return;
            }
            FormTypeDef formType = NodeOf<FormTypeDef>(value);
            if (formType == null || !D.Batch.BatchClass.FormTypes.Contains(formType))
                throw Error("The form type is not one of the batch class.");
            D.FormType = formType;
            D.IndexFields.Clear();
            foreach (IndexFieldDef def in formType.DocumentClass.IndexFields)
                D.IndexFields.Add(Store.NewValue(def));
        }

        protected override object Call(int n, object[] args)
        {
            switch (n)
            {
                case 340:
                    D.Batch.Documents.Remove(D);
                    BatchApi.Insert(D.Batch.Documents, D, NodeOf<DocumentData>(Arg(args, 2)));
                    return null;
                case 341:
                    D.Folder?.Documents.Remove(D);
                    D.Folder = NodeOf<FolderData>(Arg(args, 2));
                    if (D.Folder != null)
                        BatchApi.Insert(D.Folder.Documents, D, NodeOf<DocumentData>(Arg(args, 3)));
                    return null;
                default: return base.Call(n, args);
            }
        }
    }

    internal class PageApi : OleApiBase
    {
        private PageData P => (PageData)Node;
        internal PageApi(PageData p) : base(p) { }

        private List<PageData> Owner => P.Document == null ? P.Batch.LoosePages : P.Document.Pages;

        protected override object Get(int n, object index)
        {
            switch (n)
            {
                case 400: return P.FileName;
                case 401: return Owner.IndexOf(P) + 1;
                case 408: return P.ID;
                case 409: return P.Document == null ? null : new DocumentApi(P.Document);
                case 413: return Path.GetExtension(Str(Get(412, null))).TrimStart('.');
                default: return base.Get(n, index);
            }
        }

        protected override object Call(int n, object[] args)
        {
            switch (n)
            {
                case 430:
                    DocumentData doc = NodeOf<DocumentData>(Arg(args, 2));
                    if (doc == null)
                        throw Error("No document was given.");
                    Owner.Remove(P);
                    P.Document = doc;
                    BatchApi.Insert(doc.Pages, P, NodeOf<PageData>(Arg(args, 3)));
                    return null;
                case 431:
                    Owner.Remove(P);
                    P.Document = null;
                    BatchApi.Insert(P.Batch.LoosePages, P, NodeOf<PageData>(Arg(args, 2)));
                    return null;
                default: return base.Call(n, args);
            }
        }
    }

    /// <summary>An index field of a document or folder: its definition is the Administration's index field.</summary>
    internal class IndexFieldApi : OleApiBase
    {
        private FieldValue F => (FieldValue)Node;
        internal IndexFieldApi(FieldValue f) : base(f) { }

        protected override object Get(int n, object index)
        {
            switch (n)
            {
                case 501: return F.Def.Name;
                case 503: return F.Def.FieldType?.Name ?? "";
                case 504: return F.Def.FieldType?.Description ?? "";
                case 505: return Type(1756);
                case 506: return Type(1755);
                case 507: return Type(1757);
                case 508: return Type(1754);
                case 509: return Def(0x4A9);
                case 510: return Def(0x4AA);
                case 511: return Def(0x4A7);
                case 512: return Def(0x4AB);
                case 513: return F.Value;
                case 515: return Type(1751);
                case 526: return Def(0x4AC);
                default: return base.Get(n, index);
            }
        }

        protected override void Set(int n, object index, object value)
        {
            if (n == 513)
                F.Value = Str(value);
            else
                base.Set(n, index, value);
        }

        private object Def(int n) => ApplicationApi.Setting(F.Def, n);
        private object Type(int n) => F.Def.FieldType == null ? null : ApplicationApi.Setting(F.Def.FieldType, n);
    }

    internal class BatchFieldApi : OleApiBase
    {
        private FieldValue F => (FieldValue)Node;
        internal BatchFieldApi(FieldValue f) : base(f) { }

        protected override object Get(int n, object index)
        {
            switch (n)
            {
                case 250: return F.Def.Name;
                case 252: return F.Def.FieldType?.Name ?? "";
                case 253: return F.Def.FieldType?.Description ?? "";
                case 254: return F.Def.FieldType == null ? null : ApplicationApi.Setting(F.Def.FieldType, 1756);
                case 258: return ApplicationApi.Setting(F.Def, 1865);
                case 259: return ApplicationApi.Setting(F.Def, 1864);
                case 260: return F.Value;
                case 262: return ApplicationApi.Setting(F.Def, 1863);
                case 263: return ApplicationApi.Setting(F.Def, 1866);
                default: return base.Get(n, index);
            }
        }

        protected override void Set(int n, object index, object value)
        {
            if (n == 260)
                F.Value = Str(value);
            else
                base.Set(n, index, value);
        }
    }

    internal class FolderApi : OleApiBase
    {
        private FolderData F => (FolderData)Node;
        internal FolderApi(FolderData f) : base(f) { }

        protected override object Get(int n, object index)
        {
            switch (n)
            {
                case 801: return F.FolderClass?.Name ?? "";
                case 803: return new ListApi<DocumentData>(() => F.Documents, d => new DocumentApi(d));
                case 804: return F.Parent == null ? null : new FolderApi(F.Parent);
                case 805: return F.FolderClass == null ? null : new FolderClassApi(F.FolderClass);
                case 806: return new ListApi<FolderData>(() => F.Folders, f => new FolderApi(f));
                case 807: return F.ID;
                case 808: return F.IndexFields.Count;
                case 809: return new ListApi<FieldValue>(() => F.IndexFields, f => new IndexFieldApi(f));
                case 810: return (F.Parent == null ? F.Batch.Folders : F.Parent.Folders).IndexOf(F) + 1;
                case 813: return new BatchApi(F.Batch);
                default: return base.Get(n, index);
            }
        }

        protected override void Set(int n, object index, object value)
        {
            switch (n)
            {
                case 804:
                    (F.Parent == null ? F.Batch.Folders : F.Parent.Folders).Remove(F);
                    F.Parent = NodeOf<FolderData>(value);
                    (F.Parent == null ? F.Batch.Folders : F.Parent.Folders).Add(F);
                    break;
                case 805:
                    F.FolderClass = NodeOf<FolderClassDef>(value);
                    F.IndexFields.Clear();
                    if (F.FolderClass != null)
                        foreach (IndexFieldDef def in F.FolderClass.IndexFields)
                            F.IndexFields.Add(Store.NewValue(def));
                    break;
                default: base.Set(n, index, value); break;
            }
        }
    }
}
