// Stand-in for the document-management client's browse command (IMANEXT2Lib.IManBrowseCmd): a
// small dialog listing the workspaces and folders of the sessions handed in "SelectedNRTSessions".
// OK puts True into "IManExt.Refresh" and the chosen folder into
// "IManExt2.BrowseCmd.SelectedObjects" as a one-item array; Cancel puts False.
using System.Collections;
using System.Windows.Forms;
using IManage;
using LanbeTor;

namespace IMANEXT2Lib
{
    public interface IManBrowseCmd
    {
        void Initialize(ContextItems context);
        void Update();
        void Execute();
    }

    public class IManBrowseCmdClass : IManBrowseCmd
    {
        private ContextItems context;

        public void Initialize(ContextItems context) { this.context = context; }

        public void Update() { }

        public void Execute()
        {
            using (var form = new Form())
            {
                form.Text = (context.Item("IManExt2.BrowseCmd.WindowTitle") as string) ?? "Browse";
                form.Name = "BrowseDialog";
                form.Width = 400;
                form.Height = 450;
                var tree = new TreeView { Name = "trvBrowse", Dock = DockStyle.Fill, HideSelection = false };
                var panel = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 36, FlowDirection = FlowDirection.RightToLeft };
                var cancel = new Button { Name = "btnCancel", Text = "Cancel", DialogResult = DialogResult.Cancel };
                var ok = new Button { Name = "btnOK", Text = "OK", DialogResult = DialogResult.OK };
                panel.Controls.Add(cancel);
                panel.Controls.Add(ok);
                form.Controls.Add(tree);
                form.Controls.Add(panel);
                form.AcceptButton = ok;
                form.CancelButton = cancel;

                var sessions = context.Item("SelectedNRTSessions") as IEnumerable;
                if (sessions != null)
                    foreach (IManSession session in sessions)
                        if (session != null && session.Connected)
                            foreach (IManDatabase db in session.Databases)
                            {
                                var dbNode = tree.Nodes.Add(db.Name);
                                foreach (var w in Workspaces(db))
                                    AddFolder(dbNode.Nodes, w);
                            }
                tree.ExpandAll();
                IManFolder selected = null;
                tree.AfterSelect += (s, e) => selected = e.Node.Tag as IManFolder;

                bool chosen = form.ShowDialog() == DialogResult.OK && selected != null;
                context.Add("IManExt.Refresh", chosen);
                if (chosen)
                    context.Add("IManExt2.BrowseCmd.SelectedObjects", new object[] { selected });
            }
        }

        private static System.Collections.Generic.IEnumerable<IManFolder> Workspaces(IManDatabase db)
        {
            var session = (Session)db.Session;
            var el = session.DatabaseElement(db.Name);
            if (el != null)
                foreach (var w in el.Elements("workspace"))
                    yield return Folder.Wrap(session, w);
        }

        private static void AddFolder(TreeNodeCollection nodes, IManFolder folder)
        {
            var node = nodes.Add(folder.Name);
            node.Tag = folder;
            foreach (IManFolder sub in folder.SubFolders)
                if (sub.ObjectType.ObjectType != imObjectType.imFolderShortcut)
                    AddFolder(node.Nodes, sub);
        }
    }
}
