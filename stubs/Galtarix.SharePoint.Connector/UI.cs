// Stand-in for the SharePoint connector's dialogs: the base form, the site tree (site, subsites, libraries, folders) and the claims web login.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Net;
using System.Windows.Forms;
using Galtarix.SharePoint.ConnectorInterface;

namespace Galtarix.SharePoint.Connector.UI.Forms
{
    /// <summary>Base of the connector's dialogs; a form names its help topic.</summary>
    public class ConnectorForm : Form
    {
        protected internal virtual string GetHelpId()
        {
            return string.Empty;
        }

        public void ShowHelp()
        {
            ShowHelp(this, GetHelpId());
        }

        /// <summary>The help viewer (HTML help) is not to be had here; the topic is named in the window title instead.</summary>
        public static void ShowHelp(Form owner, string helpId)
        {
            MessageBox.Show(owner, "Help topic: " + helpId, owner.Text, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
    }
}

namespace Galtarix.SharePoint.Connector.UI
{
    /// <summary>
    /// Tree of the connected site: subsites, libraries and folders, loaded as nodes open. Selected is the chosen place.
    /// </summary>
    public class SharePointTreeView : TreeView
    {
        public int ItemLimit { get; set; } = 1000;
        public IConnector Connector { get; set; }
        public IBackendContainer.TypeEnum ContainerTypes { get; set; } = IBackendContainer.TypeEnum.Subsite | IBackendContainer.TypeEnum.Library | IBackendContainer.TypeEnum.Folder;
        public BackendLibrary.LibraryBaseType LibraryBaseTypes { get; set; } = BackendLibrary.LibraryBaseType.DocumentLibrary;
        public bool IncludeHidden { get; set; }

        private SharePointLocation _selected = new SharePointLocation();
        private bool _filling;

        private class NodeData
        {
            public BackendContainer Container;
            public SharePointLocation Location;
        }

        public SharePointLocation Selected
        {
            get
            {
                return _selected;
            }
            set
            {
                _selected = value ?? new SharePointLocation();
            }
        }

        /// <summary>Fills the root (the site) and opens the nodes down to the selected place.</summary>
        public void Fill()
        {
            _filling = true;
            Nodes.Clear();
            var connector = (Connector)Connector;
            var root = new BackendContainer { Name = connector.SiteURL.ToString(), ContainerType = IBackendContainer.TypeEnum.Site, Url = connector.SiteURL };
            TreeNode node = AddNode(Nodes, root, new SharePointLocation { TargetUrl = connector.SiteURL, FolderNames = string.Empty });
            SelectedNode = node;
            // Walk down: subsites on the target URL, then the library, then its folders.
            string target = _selected.TargetUrl?.ToString() ?? string.Empty;
            while (node != null)
            {
                node.Expand();
                TreeNode next = node.Nodes.Cast<TreeNode>().FirstOrDefault(n => n.Tag is NodeData d && Leads(d, target));
                if (next == null)
                {
                    break;
                }
                node = next;
                SelectedNode = node;
            }
            _filling = false;
            _selected = ((NodeData)SelectedNode.Tag).Location;
        }

        private bool Leads(NodeData data, string target)
        {
            switch (data.Container.ContainerType)
            {
                case IBackendContainer.TypeEnum.Subsite:
                    return target.StartsWith(data.Location.TargetUrl.ToString(), StringComparison.OrdinalIgnoreCase);
                case IBackendContainer.TypeEnum.Library:
                    return data.Location.TargetUrl.ToString() == target && string.Equals(data.Location.LibraryId, _selected.LibraryId, StringComparison.OrdinalIgnoreCase);
                default:
                    string folders = (_selected.FolderNames ?? string.Empty).Trim('/') + "/";
                    return data.Location.LibraryId == _selected.LibraryId && folders.StartsWith(data.Location.FolderNames + "/", StringComparison.OrdinalIgnoreCase);
            }
        }

        private TreeNode AddNode(TreeNodeCollection nodes, BackendContainer container, SharePointLocation location)
        {
            TreeNode node = nodes.Add(container.Name);
            node.Tag = new NodeData { Container = container, Location = location };
            node.Nodes.Add(string.Empty);
            return node;
        }

        protected override void OnAfterSelect(TreeViewEventArgs e)
        {
            base.OnAfterSelect(e);
            if (e.Node?.Tag is NodeData data && !_filling)
            {
                _selected = data.Location;
            }
        }

        protected override void OnBeforeExpand(TreeViewCancelEventArgs e)
        {
            base.OnBeforeExpand(e);
            var data = (NodeData)e.Node.Tag;
            if (e.Node.Nodes.Count != 1 || e.Node.Nodes[0].Tag != null)
            {
                return;
            }
            e.Node.Nodes.Clear();
            foreach (BackendContainer child in ((Connector)Connector).GetChildren(data.Container.Url, data.Container.ContainerType).Take(ItemLimit))
            {
                if ((ContainerTypes & child.ContainerType) == 0)
                {
                    continue;
                }
                var location = new SharePointLocation { TargetUrl = data.Location.TargetUrl, LibraryId = data.Location.LibraryId, LibraryDisplayName = data.Location.LibraryDisplayName, FolderNames = data.Location.FolderNames };
                if (child is BackendLibrary library)
                {
                    if (library.BaseType != LibraryBaseTypes || (library.Hidden && !IncludeHidden))
                    {
                        continue;
                    }
                    location.LibraryId = library.Id;
                    location.LibraryDisplayName = library.Name;
                    location.FolderNames = string.Empty;
                }
                else if (child.ContainerType == IBackendContainer.TypeEnum.Subsite)
                {
                    location = new SharePointLocation { TargetUrl = child.Url, FolderNames = string.Empty };
                }
                else
                {
                    location.FolderNames = string.IsNullOrEmpty(location.FolderNames) ? child.Name : location.FolderNames + "/" + child.Name;
                }
                AddNode(e.Node.Nodes, child, location);
            }
        }
    }

    /// <summary>Dialog with the site tree and OK / Cancel.</summary>
    public class SharePointTreeForm : Forms.ConnectorForm
    {
        protected SharePointTreeView sharePointTreeView;

        public SharePointTreeForm()
        {
            sharePointTreeView = new SharePointTreeView { Dock = DockStyle.Fill, HideSelection = false };
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 36 };
            var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
            buttons.Controls.Add(cancel);
            buttons.Controls.Add(ok);
            Controls.Add(sharePointTreeView);
            Controls.Add(buttons);
            AcceptButton = ok;
            CancelButton = cancel;
            HelpButton = true;
            MaximizeBox = false;
            MinimizeBox = false;
            StartPosition = FormStartPosition.CenterScreen;
            ClientSize = new Size(420, 460);
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            sharePointTreeView.Fill();
        }
    }

    /// <summary>
    /// Claims-based (Office 365) web sign-in: a sign-in service, which is not rebuilt here; it gives no cookies, so the
    /// caller's Unauthorized stands.
    /// </summary>
    public class Login
    {
        public CookieContainer ClaimsBasedWebLogin(Uri siteUrl)
        {
            return null;
        }
    }
}
