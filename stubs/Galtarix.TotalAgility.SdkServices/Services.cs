// Stand-in implementations of the TotalAgility SDK operations that the connector calls, over the Store.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.ServiceModel;
using System.Xml.Linq;
using Cat = Galtarix.Connector.TotalAgility.CategoryService;
using Cfg = Galtarix.Connector.TotalAgility.CaptureConfigurationService;
using Doc = Galtarix.Connector.TotalAgility.CaptureDocumentService;
using Job = Galtarix.Connector.TotalAgility.JobService;
using Proc = Galtarix.Connector.TotalAgility.ProcessService;
using Usr = Galtarix.Connector.TotalAgility.UserService;

namespace Galtarix.TotalAgility.SdkServices
{
    internal static class Xml
    {
        public static string Id(this XElement e) { return (string)e.Attribute("Id"); }
        public static string Name(this XElement e) { return (string)e.Attribute("Name"); }
        public static double Version(this XElement e) { return (double?)e.Attribute("Version") ?? 1; }

        /// <summary>True when the element sits in the category named, or below it.</summary>
        public static bool InCategory(this XElement e, string categoryId)
        {
            if (string.IsNullOrEmpty(categoryId) || categoryId == (string)Store.Server.Attribute("AllCategories")) return true;
            var category = (string)e.Attribute("Category");
            for (var c = category == null ? null : Store.All("Category").FirstOrDefault(x => x.Id() == category); c != null; c = c.Parent)
            {
                if (c.Name.LocalName == "Category" && c.Id() == categoryId) return true;
            }
            return false;
        }
    }

    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Multiple, IncludeExceptionDetailInFaults = true)]
    public class UserService : IUserService
    {
        public Usr.Session LogOn(Usr.UserIdentity userIdentity)
        {
            var user = Store.User(userIdentity.UserId);
            if (user == null) throw new FaultException("Unknown user " + userIdentity.UserId + ".");
            return Open(user);
        }

        public Usr.Session LogOnWithPassword(Usr.UserIdentityWithPassword userIdentityWithPassword)
        {
            var user = Store.User(userIdentityWithPassword.UserId);
            if (user == null || (string)user.Attribute("Password") != userIdentityWithPassword.Password)
            {
                throw new FaultException("Wrong user name or password.");
            }
            return Open(user);
        }

        public void LogOff(string sessionId)
        {
            Store.EndSession(sessionId);
        }

        private static Usr.Session Open(XElement user)
        {
            return new Usr.Session { SessionId = Store.NewSession(user), ResourceId = user.Id(), DisplayName = user.Name(), IsValid = true };
        }
    }

    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Multiple, IncludeExceptionDetailInFaults = true)]
    public class CategoryService : ICategoryService
    {
        public Cat.CategorySummaryCollection GetCategories(string sessionId, Cat.CategoryFilter categoryFilter)
        {
            Store.Check(sessionId);
            var parent = categoryFilter == null || categoryFilter.ParentCategory == null ? null : categoryFilter.ParentCategory.Id;
            var categories = string.IsNullOrEmpty(parent) ? Store.Server.Elements("Category") : Store.Find("Category", parent).Elements("Category");
            var result = new Cat.CategorySummaryCollection();
            result.AddRange(categories.Select(c => new Cat.CategorySummary { Identity = new Cat.CategoryIdentity { Id = c.Id(), Name = c.Name() } }));
            return result;
        }
    }

    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Multiple, IncludeExceptionDetailInFaults = true)]
    public class ProcessService : IProcessService
    {
        public Proc.ProcessSummaryCollection GetProcesses(string sessionId, Proc.ProcessFilter filter)
        {
            Store.Check(sessionId);
            var category = filter == null || filter.Category == null ? null : filter.Category.Id;
            var result = new Proc.ProcessSummaryCollection();
            result.AddRange(Store.All("Process").Where(p => p.InCategory(category)).Select(p => new Proc.ProcessSummary
            {
                Identity = new Job.ProcessIdentity { Id = p.Id(), Name = p.Name(), Version = p.Version() },
                ProcessType = (short?)p.Attribute("Type") ?? 0
            }));
            return result;
        }

        public Proc.ProcessInitialization GetProcessInitialization(string sessionId, Job.ProcessIdentity processIdentity)
        {
            Store.Check(sessionId);
            var variables = new Proc.ProcessInputVariableCollection();
            variables.AddRange(Store.Find("Process", processIdentity.Id).Elements("Variable").Select(v => new Proc.ProcessInputVariable
            {
                Id = v.Id(),
                DisplayName = v.Name(),
                VariableType = (short)v.Attribute("Type"),
                Value = (string)v.Attribute("Default")
            }));
            return new Proc.ProcessInitialization { InputVariables = variables };
        }

        public Proc.ProcessCaptureRuntimeSettings GetProcessCaptureSettings(string sessionId, Job.ProcessIdentity processIdentity)
        {
            Store.Check(sessionId);
            var groupId = (string)Store.Find("Process", processIdentity.Id).Attribute("ClassificationGroup");
            if (groupId == null) return new Proc.ProcessCaptureRuntimeSettings();
            var group = Store.Find("ClassificationGroup", groupId);
            return new Proc.ProcessCaptureRuntimeSettings
            {
                ClassificationGroup = new Cfg.ClassificationGroupIdentity { Id = group.Id(), Name = group.Name(), Version = group.Version() }
            };
        }
    }

    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Multiple, IncludeExceptionDetailInFaults = true)]
    public class CaptureConfigurationService : ICaptureConfigurationService
    {
        public Cfg.ClassificationGroupSummaryCollection GetClassificationGroups(string sessionId, Cfg.ClassificationGroupFilter classificationGroupFilter)
        {
            Store.Check(sessionId);
            var category = classificationGroupFilter == null || classificationGroupFilter.Category == null ? null : classificationGroupFilter.Category.Id;
            var result = new Cfg.ClassificationGroupSummaryCollection();
            result.AddRange(Store.All("ClassificationGroup").Where(g => g.InCategory(category))
                .Select(g => new Cfg.ClassificationGroupSummary { Identity = new Cfg.ClassificationGroupIdentity { Id = g.Id(), Name = g.Name(), Version = g.Version() } }));
            return result;
        }

        public Cfg.ClassificationGroup GetClassificationGroup(string sessionId, Cfg.ClassificationGroupIdentity classificationGroupIdentity)
        {
            Store.Check(sessionId);
            var group = Store.Find("ClassificationGroup", classificationGroupIdentity.Id);
            var documentGroups = new Cfg.DocumentGroupIdentityCollection();
            documentGroups.AddRange(group.Elements("DocumentGroup").Select(d => new Cfg.DocumentGroupIdentity { Id = d.Id(), Name = d.Name(), Version = d.Version() }));
            return new Cfg.ClassificationGroup
            {
                Identity = new Cfg.ClassificationGroupIdentity { Id = group.Id(), Name = group.Name(), Version = group.Version() },
                DocumentGroups = documentGroups
            };
        }

        public Cfg.DocumentGroup GetDocumentGroup(string sessionId, Cfg.DocumentGroupIdentity documentGroupIdentity)
        {
            Store.Check(sessionId);
            var group = Store.Find("DocumentGroup", documentGroupIdentity.Id);
            var types = new Cfg.DocumentTypeCollection();
            types.AddRange(group.Elements("DocumentType").Select(ToDocumentType));
            return new Cfg.DocumentGroup { Identity = new Cfg.DocumentGroupIdentity { Id = group.Id(), Name = group.Name(), Version = group.Version() }, DocumentTypes = types };
        }

        public Cfg.DocumentType GetDocumentType(string sessionId, Cfg.DocumentTypeIdentity documentTypeIdentity)
        {
            Store.Check(sessionId);
            return ToDocumentType(Store.Find("DocumentType", documentTypeIdentity.Id));
        }

        public Cfg.FieldSummaryCollection GetDocumentTypeFields(string sessionId, Cfg.DocumentTypeIdentity documentType, Cfg.FieldGroupIdentity fieldGroup)
        {
            Store.Check(sessionId);
            var result = new Cfg.FieldSummaryCollection();
            result.AddRange(Store.Find("DocumentType", documentType.Id).Elements("Field").Select(f => new Cfg.FieldSummary()));
            return result;
        }

        /// <summary>A document type with its fields in one field group.</summary>
        private static Cfg.DocumentType ToDocumentType(XElement type)
        {
            var fields = new Cfg.CaptureFieldCollection();
            fields.AddRange(type.Elements("Field").Select(f => new Cfg.CaptureField
            {
                Identity = new Doc.FieldIdentity { id = f.Id(), Name = f.Name() },
                DisplayName = f.Name(),
                FieldType = (short?)f.Attribute("Type") ?? 0
            }));
            var groups = new Cfg.FieldGroupCollection
            {
                new Cfg.FieldGroup { Identity = new Cfg.FieldGroupIdentity { Id = type.Id() + ".Fields", Name = "Fields" }, Fields = fields }
            };
            return new Cfg.DocumentType
            {
                Identity = new Cfg.DocumentTypeIdentity { Id = type.Id(), Name = type.Name(), Version = type.Version() },
                FieldGroups = groups
            };
        }
    }

    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Multiple, IncludeExceptionDetailInFaults = true)]
    public class CaptureDocumentService : ICaptureDocumentService
    {
        public string CreateFolder(string sessionId, Doc.ReportingData reportingData, string parentId, Doc.RuntimeFieldCollection runtimeFields,
            int insertIndex, Cat.CategoryIdentity folderTypeCategory, Doc.FolderTypeIdentity folderTypeIdentity)
        {
            Store.Check(sessionId);
            return Store.Save("Folders", new XElement("Folder", new XAttribute("Parent", parentId ?? string.Empty), Fields(runtimeFields)));
        }

        public Doc.DocumentIdentity CreateDocument(string sessionId, Doc.ReportingData reportingData, string parentId, Doc.RuntimeFieldCollection runtimeFields,
            string filePath, int insertIndex, string documentTypeId, string folderTypeId)
        {
            Store.Check(sessionId);
            byte[] data = string.IsNullOrEmpty(filePath) ? null : File.ReadAllBytes(filePath);
            return new Doc.DocumentIdentity { DocumentId = AddDocument(parentId, documentTypeId, runtimeFields, data, null, null) };
        }

        public Doc.DocumentIdentityCollection CreateDocuments(string sessionId, Doc.ReportingData reportingData, string parentId, Doc.RuntimeFieldCollection runtimeFolderFields,
            string folderTypeId, Doc.DocumentDataInputCollection documentData)
        {
            Store.Check(sessionId);
            var result = new Doc.DocumentIdentityCollection();
            foreach (var input in documentData)
            {
                var typeId = input.DocumentTypeIdentity == null ? null : input.DocumentTypeIdentity.Id;
                result.Add(new Doc.DocumentIdentity { DocumentId = AddDocument(parentId, typeId, input.RuntimeFields, input.Data, input.MimeType, input.PageImages) });
            }
            return result;
        }

        public Doc.PageImageData SavePageImage(string sessionId, string batchId, byte[] data, string mimeType)
        {
            Store.Check(sessionId);
            int width = 0, height = 0;
            float horizontal = 0, vertical = 0;
            try
            {
                using (var image = Image.FromStream(new MemoryStream(data)))
                {
                    width = image.Width; height = image.Height; horizontal = image.HorizontalResolution; vertical = image.VerticalResolution;
                }
            }
            catch (ArgumentException)
            {
                // Not an image the drawing library reads: the page is kept without its size.
            }
            batchId = string.IsNullOrEmpty(batchId) ? Guid.NewGuid().ToString("N").ToUpperInvariant() : batchId;
            var id = Store.Save("Pages", new XElement("Page", new XAttribute("Batch", batchId), new XAttribute("MimeType", mimeType ?? string.Empty),
                new XAttribute("Width", width), new XAttribute("Height", height)), data, Extension(mimeType));
            return new Doc.PageImageData { BatchId = batchId, ImageId = id, Width = width, Height = height, HorizontalResolution = horizontal, VerticalResolution = vertical };
        }

        public void UpdateDocumentType(string sessionId, string documentId, Doc.DocumentTypeIdentity documentTypeIdentity)
        {
            Store.Check(sessionId);
            var document = Store.Load("Documents", documentId);
            document.SetAttributeValue("DocumentType", Store.Find("DocumentType", documentTypeIdentity.Id).Id());
            Store.Update("Documents", document);
        }

        public Doc.DeletionResult DeleteDocument(string sessionId, string documentId, Doc.ReportingData reportingData, bool ignoreError)
        {
            Store.Check(sessionId);
            var document = Exists("Documents", documentId) ? Store.Load("Documents", documentId) : null;
            if (document == null)
            {
                return new Doc.DeletionResult { Succeeded = ignoreError, ErrorInfo = "Document " + documentId + " does not exist." };
            }
            var folderId = (string)document.Attribute("Folder");
            if (Exists("Folders", folderId))
            {
                var folder = Store.Load("Folders", folderId);
                folder.Elements("Document").Where(d => d.Id() == documentId).Remove();
                Store.Update("Folders", folder);
            }
            return new Doc.DeletionResult { Succeeded = Store.Delete("Documents", documentId) };
        }

        public Doc.DeletionResult DeleteFolder(string sessionId, string folderId, Doc.ReportingData reportingData, bool ignoreError)
        {
            Store.Check(sessionId);
            if (!Exists("Folders", folderId))
            {
                return new Doc.DeletionResult { Succeeded = ignoreError, ErrorInfo = "Folder " + folderId + " does not exist." };
            }
            foreach (var document in Store.Load("Folders", folderId).Elements("Document"))
            {
                Store.Delete("Documents", document.Id());
            }
            return new Doc.DeletionResult { Succeeded = Store.Delete("Folders", folderId) };
        }

        public Doc.Folder GetFolder(string sessionId, Doc.ReportingData reportingData, string folderId)
        {
            Store.Check(sessionId);
            var folder = Store.Load("Folders", folderId);
            var documents = new Doc.DocumentCollection();
            documents.AddRange(folder.Elements("Document").Select(d => new Doc.Document { Id = d.Id() }));
            return new Doc.Folder { Id = folderId, Documents = documents };
        }

        private static string AddDocument(string folderId, string documentTypeId, Doc.RuntimeFieldCollection fields, byte[] data, string mimeType, Doc.PageImageDataCollection pages)
        {
            var folder = Store.Load("Folders", folderId);
            if (!string.IsNullOrEmpty(documentTypeId))
            {
                var type = Store.Find("DocumentType", documentTypeId);
                var unknown = (fields ?? new Doc.RuntimeFieldCollection()).Where(f => type.Elements("Field").All(t => t.Id() != f.Id && t.Name() != f.Name) && !IsSystemField(f)).ToList();
                if (unknown.Count > 0)
                {
                    throw new FaultException("Document type " + type.Name() + " has no field " + (unknown[0].Name ?? unknown[0].Id) + ".");
                }
            }
            var document = new XElement("Document", new XAttribute("Folder", folderId), new XAttribute("DocumentType", documentTypeId ?? string.Empty),
                new XAttribute("MimeType", mimeType ?? string.Empty), Fields(fields),
                (pages ?? new Doc.PageImageDataCollection()).Select(p => new XElement("Page", new XAttribute("Image", p.ImageId ?? string.Empty))));
            foreach (var page in pages ?? new Doc.PageImageDataCollection())
            {
                if (!Exists("Pages", page.ImageId)) throw new FaultException("Page image " + page.ImageId + " does not exist.");
            }
            var id = Store.Save("Documents", document, data, data == null ? null : Extension(mimeType));
            folder.Add(new XElement("Document", new XAttribute("Id", id)));
            Store.Update("Folders", folder);
            return id;
        }

        /// <summary>System fields are named by id only and belong to no document type.</summary>
        private static bool IsSystemField(Doc.RuntimeField field)
        {
            return Store.Server.Elements("SystemField").Any(s => s.Id() == field.Id);
        }

        private static IEnumerable<XElement> Fields(Doc.RuntimeFieldCollection fields)
        {
            return (fields ?? new Doc.RuntimeFieldCollection()).Select(f => new XElement("Field",
                new XAttribute("Id", f.Id ?? string.Empty), new XAttribute("Name", f.Name ?? string.Empty),
                new XAttribute("Row", f.TableRow), new XAttribute("Column", f.TableColumn), Convert.ToString(f.Value)));
        }

        private static bool Exists(string kind, string id)
        {
            return !string.IsNullOrEmpty(id) && File.Exists(Path.Combine(Store.Folder, kind, id + ".xml"));
        }

        private static string Extension(string mimeType)
        {
            switch (mimeType)
            {
                case "application/pdf": return ".pdf";
                case "image/jpeg": return ".jpg";
                case "image/tiff": return ".tif";
                case "image/bmp": return ".bmp";
                case "image/pcx": return ".pcx";
                default: return ".bin";
            }
        }
    }

    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Multiple, IncludeExceptionDetailInFaults = true)]
    public class JobService : IJobService
    {
        public Job.JobIdentity CreateJob(string sessionId, Job.ProcessIdentity processIdentity, Job.JobInitialization jobInitialization)
        {
            return Create(sessionId, processIdentity, null, null, jobInitialization);
        }

        public Job.JobIdentity CreateJobInCase(string sessionId, Job.ProcessIdentity caseProcessIdentity, Job.CaseIdentity caseJobIdentity, Job.JobInitialization jobInitialization)
        {
            return Create(sessionId, caseProcessIdentity, null, caseJobIdentity == null ? null : caseJobIdentity.CaseReference, jobInitialization);
        }

        public Job.JobIdentity CreateJobUsingProcessType(string sessionId, short processType, string caseReference, Job.ProcessIdentity processIdentity, Job.JobInitialization2 jobInitialization)
        {
            return Create(sessionId, processIdentity, processType, caseReference, jobInitialization);
        }

        /// <summary>Makes a job of the process with the input variables given; each must be a variable of the process.</summary>
        private static Job.JobIdentity Create(string sessionId, Job.ProcessIdentity processIdentity, short? processType, string caseReference, Job.JobInitialization init)
        {
            Store.Check(sessionId);
            var process = Store.Find("Process", processIdentity.Id);
            var type = (short?)process.Attribute("Type") ?? 0;
            if (processType.HasValue && processType.Value != type)
            {
                throw new FaultException("Process " + process.Name() + " is not of process type " + processType.Value + ".");
            }
            if (type != 0 && string.IsNullOrEmpty(caseReference))
            {
                throw new FaultException("A case reference is needed for process " + process.Name() + ".");
            }
            var job = new XElement("Job", new XAttribute("Process", process.Id()), new XAttribute("ProcessName", process.Name()),
                new XAttribute("CaseReference", caseReference ?? string.Empty));
            foreach (var input in (IEnumerable<Job.InputVariable>)init?.InputVariables ?? new Job.InputVariable[0])
            {
                var variable = process.Elements("Variable").FirstOrDefault(v => v.Id() == input.Id);
                if (variable == null)
                {
                    throw new FaultException("Process " + process.Name() + " has no variable " + input.Id + ".");
                }
                job.Add(new XElement("Variable", new XAttribute("Id", input.Id), new XAttribute("Name", variable.Name()), Convert.ToString(input.Value)));
            }
            return new Job.JobIdentity { Id = Store.Save("Jobs", job) };
        }
    }
}
