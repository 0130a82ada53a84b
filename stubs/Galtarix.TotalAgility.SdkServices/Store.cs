// Stand-in state of the remote TotalAgility server: its configuration from Server.xml in the store folder, and the
// sessions, folders, documents, pages and jobs made through the services, kept as files in that folder.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.ServiceModel;
using System.Xml.Linq;

namespace Galtarix.TotalAgility.SdkServices
{
    public static class Store
    {
        private static readonly HashSet<string> Sessions = new HashSet<string>();
        private static readonly object Gate = new object();

        public static string Folder { get; private set; }

        /// <summary>The server's configuration: users, categories, processes with their variables, classification
        /// groups with their document groups, document types and fields.</summary>
        public static XElement Server { get; private set; }

        public static void Open(string folder)
        {
            Folder = folder;
            Directory.CreateDirectory(folder);
            Server = XElement.Load(Path.Combine(folder, "Server.xml"));
        }

        public static string NewSession(XElement user)
        {
            var id = Guid.NewGuid().ToString("N");
            lock (Gate) Sessions.Add(id);
            return id;
        }

        public static void EndSession(string sessionId)
        {
            lock (Gate) Sessions.Remove(sessionId);
        }

        /// <summary>Every operation but log on needs a session that log on gave.</summary>
        public static void Check(string sessionId)
        {
            lock (Gate)
            {
                if (sessionId == null || !Sessions.Contains(sessionId))
                {
                    throw new FaultException("Invalid session.");
                }
            }
        }

        public static XElement User(string name)
        {
            return Server.Elements("User").FirstOrDefault(u => string.Equals((string)u.Attribute("Name"), name, StringComparison.OrdinalIgnoreCase));
        }

        public static IEnumerable<XElement> All(string name)
        {
            return Server.Descendants(name);
        }

        public static XElement Find(string name, string id)
        {
            var element = Server.Descendants(name).FirstOrDefault(e => (string)e.Attribute("Id") == id);
            if (element == null)
            {
                throw new FaultException(string.Format("{0} '{1}' does not exist.", name, id));
            }
            return element;
        }

        /// <summary>Writes an item (a folder, document, page or job) as a file under its kind's folder and returns its new id.</summary>
        public static string Save(string kind, XElement item, byte[] data = null, string extension = null)
        {
            var id = Guid.NewGuid().ToString("N").ToUpperInvariant();
            var dir = Directory.CreateDirectory(Path.Combine(Folder, kind)).FullName;
            item.SetAttributeValue("Id", id);
            item.SetAttributeValue("Created", DateTime.Now.ToString("s"));
            if (data != null)
            {
                var file = id + (extension ?? ".bin");
                File.WriteAllBytes(Path.Combine(dir, file), data);
                item.SetAttributeValue("File", file);
            }
            item.Save(Path.Combine(dir, id + ".xml"));
            return id;
        }

        public static XElement Load(string kind, string id)
        {
            var path = Path.Combine(Folder, kind, id + ".xml");
            if (id == null || !File.Exists(path))
            {
                throw new FaultException(string.Format("{0} '{1}' does not exist.", kind, id));
            }
            return XElement.Load(path);
        }

        public static void Update(string kind, XElement item)
        {
            item.Save(Path.Combine(Folder, kind, (string)item.Attribute("Id") + ".xml"));
        }

        /// <summary>Deletes an item and the data file beside it; false when there is none.</summary>
        public static bool Delete(string kind, string id)
        {
            var path = Path.Combine(Folder, kind, id + ".xml");
            if (id == null || !File.Exists(path))
            {
                return false;
            }
            var file = (string)XElement.Load(path).Attribute("File");
            if (file != null)
            {
                File.Delete(Path.Combine(Folder, kind, file));
            }
            File.Delete(path);
            return true;
        }
    }
}
