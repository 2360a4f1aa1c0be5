// Stand-in for the mail client (the host of the add-in): it makes the application with a
// "FileSite" store whose first folder is the document server of the stand-in's data file, starts
// the add-in as the add-in runtime does, and shows one compose window with the add-in's ribbon tab
// (drawn as plain WinForms controls) and its filing pane. Closing the window ends the add-in.
using System;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Office.Interop.Outlook;
using Microsoft.Office.Tools.Outlook;
using Microsoft.Office.Tools.Ribbon;
using Application = Microsoft.Office.Interop.Outlook.Application;

namespace OutlookHost
{
    public static class Program
    {
        /// <summary>Makes the application and starts the add-in in it.</summary>
        public static Host Start()
        {
            var app = new Application();
            var folders = app.GetNamespace("MAPI").Folders;
            folders.Add("FileSite").Folders.Add((string)IManage.DmsData.Load().Attribute("server"), "Document server");
            folders.Add("Mailbox").Folders.Add("Sent Items");
            var factory = new Factory();
            var services = new HostServices();
            services.Add(typeof(Application), app);
            var addIn = new EnhancedEMM.ThisAddIn(factory, services);
            addIn.RunStartup();
            return new Host { Application = app, Factory = factory, AddIn = addIn };
        }

        [STAThread]
        public static void Main(string[] args)
        {
            System.Windows.Forms.Application.EnableVisualStyles();
            var host = Start();
            var window = host.Compose();
            System.Windows.Forms.Application.Run(window);
            // Outlook ends its add-ins when the application quits; here the application lasts only
            // as long as this one compose window.
            host.AddIn.RunShutdown();
        }
    }

    public class Host
    {
        public Application Application;
        public Factory Factory;
        public EnhancedEMM.ThisAddIn AddIn;

        /// <summary>Opens a compose window: the inspector, its ribbon (loaded) and the form.</summary>
        public ComposeWindow Compose()
        {
            var mail = Application.CreateMailItem();
            var inspector = Application.Inspectors.Add(mail);
            var ribbon = new EnhancedEMM.EnhancedEMMRibbon();
            ribbon.LoadFor(inspector);
            var pane = Factory.TaskPaneCollections.SelectMany(c => c.Cast<Microsoft.Office.Tools.CustomTaskPane>())
                .FirstOrDefault(p => p.Window == inspector);
            return new ComposeWindow(inspector, mail, ribbon, pane);
        }
    }

    public class ComposeWindow : Form
    {
        public readonly Inspector inspector;
        public readonly MailItem mail;
        public readonly RibbonBase ribbon;
        public readonly Microsoft.Office.Tools.CustomTaskPane pane;
        private readonly FlowLayoutPanel ribbonPanel = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 40, Name = "ribbon" };
        private readonly Panel panePanel = new Panel { Dock = DockStyle.Right, Width = 300, Name = "pane" };
        public readonly TextBox To = new TextBox { Name = "To" }, CC = new TextBox { Name = "CC" }, Subject = new TextBox { Name = "Subject" };
        public readonly TextBox Body = new TextBox { Name = "Body", Multiline = true, Dock = DockStyle.Fill };
        private bool closedByInspector;

        public ComposeWindow(Inspector inspector, MailItem mail, RibbonBase ribbon, Microsoft.Office.Tools.CustomTaskPane pane)
        {
            this.inspector = inspector;
            this.mail = mail;
            this.ribbon = ribbon;
            this.pane = pane;
            Text = "Untitled - Message";
            Width = 1000;
            Height = 600;

            var fields = new TableLayoutPanel { Dock = DockStyle.Top, AutoSize = true, ColumnCount = 2 };
            fields.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 70));
            fields.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100));
            var send = new Button { Text = "Send", Name = "Send" };
            send.Click += (s, e) => Act(() => mail.Send());
            fields.Controls.Add(send);
            fields.Controls.Add(new Panel { Height = 0 });
            foreach (var box in new[] { To, CC, Subject })
            {
                box.Dock = DockStyle.Fill;
                fields.Controls.Add(new Label { Text = box.Name });
                fields.Controls.Add(box);
            }
            var mailPanel = new Panel { Dock = DockStyle.Fill };
            mailPanel.Controls.Add(Body);
            mailPanel.Controls.Add(fields);
            Controls.Add(mailPanel);
            if (pane != null)
            {
                pane.Control.Dock = DockStyle.Fill;
                panePanel.Controls.Add(pane.Control);
                panePanel.Visible = pane.Visible;
                pane.VisibleChanged += (s, e) => panePanel.Visible = pane.Visible;
                Controls.Add(panePanel);
            }
            Controls.Add(ribbonPanel);
            inspector.Close += () => { closedByInspector = true; Close(); };
            FormClosed += (s, e) => { if (!closedByInspector) inspector.RaiseClose(); };
            DrawRibbon();
        }

        /// <summary>Copies the fields into the mail, runs the action, and shows the ribbon anew.</summary>
        private void Act(Action action)
        {
            mail.To = To.Text;
            mail.CC = CC.Text;
            mail.Subject = Subject.Text;
            mail.Body = Body.Text;
            try { action(); }
            catch (System.Exception ex) { MessageBox.Show(ex.Message, "Send"); }
            if (IsDisposed) return;
            To.Text = mail.To;
            CC.Text = mail.CC;
            Subject.Text = mail.Subject;
            DrawRibbon();
        }

        private void DrawRibbon()
        {
            ribbonPanel.Controls.Clear();
            foreach (var tab in ribbon.Tabs)
                foreach (var group in tab.Groups)
                {
                    if (!group.Visible) continue;
                    foreach (var item in group.Items)
                    {
                        var control = Draw(item);
                        if (control != null) ribbonPanel.Controls.Add(control);
                    }
                    if (group.DialogLauncher != null)
                    {
                        var g = group;
                        var launcher = new Button { Text = group.DialogLauncher.ScreenTip ?? "...", AutoSize = true, Name = "DialogLauncher" };
                        launcher.Click += (s, e) => Act(g.PerformDialogLauncherClick);
                        ribbonPanel.Controls.Add(launcher);
                    }
                }
        }

        /// <summary>
        /// Only toggle buttons, menus and buttons get a control here. Separators and any other kind
        /// of control are left out, and images, control sizes and group labels are not shown,
        /// unlike in Outlook's own ribbon.
        /// </summary>
        private Control Draw(RibbonControl item)
        {
            if (!item.Visible) return null;
            var toggle = item as RibbonToggleButton;
            if (toggle != null)
            {
                var box = new CheckBox { Text = toggle.Label, Checked = toggle.Checked, Enabled = toggle.Enabled, Appearance = Appearance.Button, AutoSize = true, Name = toggle.Name };
                box.Click += (s, e) => Act(toggle.PerformClick);
                return box;
            }
            var menu = item as RibbonMenu;
            if (menu != null)
            {
                var button = new Button { Text = menu.Label + " \u25BE", Enabled = menu.Enabled, AutoSize = true, Name = menu.Name };
                button.Click += (s, e) =>
                {
                    var strip = new ContextMenuStrip();
                    AddItems(strip.Items, menu);
                    strip.Show(button, 0, button.Height);
                };
                return button;
            }
            var clickable = item as RibbonButton;
            if (clickable != null)
            {
                var button = new Button { Text = clickable.Label, Enabled = clickable.Enabled, AutoSize = true, Name = clickable.Name };
                new ToolTip().SetToolTip(button, clickable.ScreenTip ?? "");
                button.Click += (s, e) => Act(clickable.PerformClick);
                return button;
            }
            return null;
        }

        private void AddItems(ToolStripItemCollection items, RibbonMenu menu)
        {
            foreach (var item in menu.Items)
            {
                if (!item.Visible) continue;
                var entry = new ToolStripMenuItem(item is RibbonMenu ? ((RibbonMenu)item).Label : ((RibbonButton)item).Label) { Enabled = item.Enabled, ToolTipText = item.ScreenTip };
                var sub = item as RibbonMenu;
                if (sub != null) AddItems(entry.DropDownItems, sub);
                else
                {
                    var button = (RibbonButton)item;
                    entry.Click += (s, e) => Act(button.PerformClick);
                }
                items.Add(entry);
            }
        }
    }
}
