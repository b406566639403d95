// Stand-in for Outlook, the host program that loads the add-in. It does Outlook's part and no more:
// fills the session's Inbox from a mails folder, shows an explorer window (the mails of the current
// folder, a folder box and the "Standard" command bar's buttons), creates the add-in registered as
// "Outlook.Connect" and drives it through IDTExtensibility2: OnConnection and OnStartupComplete at
// start, OnBeginShutdown and OnDisconnection when the explorer closes (add-in forms still open).
//
// Mails folder: one sub-folder a mail (taken in name order). In it:
//   headers.txt  "Name: value" lines: From, To, CC, Subject, Received (yyyy-MM-dd HH:mm), and
//                optionally Class (a message class starting with REPORT makes a ReportItem)
//   body.txt     a plain-text body, or body.html an HTML body (an inline image is <img src="cid:NAME">)
//   any other file is an attachment (NAME above for an inline image), in name order.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Extensibility;
using Microsoft.Office.Core;
using Microsoft.Office.Interop.Outlook;
using OutlookApp = Microsoft.Office.Interop.Outlook.Application;
using WinApp = System.Windows.Forms.Application;

namespace OutlookHost
{
    static class Program
    {
        const string AddInProgId = "Outlook.Connect";

        [STAThread]
        static int Main(string[] args)
        {
            if (args.Length < 1 || !Directory.Exists(args[0]))
            {
                Console.Error.WriteLine("usage: OutlookHost.exe <mails folder> [<add-in dll>]");
                return 1;
            }
            string addInPath = args.Length > 1 ? Path.GetFullPath(args[1]) : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Outlook.dll");
            WinApp.EnableVisualStyles();

            var app = new OutlookApp();
            app.Session.StoreID = StableId(args[0]);
            LoadMails(args[0], app.Session.GetDefaultFolder(OlDefaultFolders.olFolderInbox));
            var window = new ExplorerWindow(app.ActiveExplorer(), app.Session);

            var addIn = CreateAddIn(addInPath, AddInProgId);
            var addInInst = new COMAddIn { ProgId = AddInProgId, Description = Path.GetFileName(addInPath), Connect = true };
            Array custom = new object[0];
            addIn.OnConnection(app, ext_ConnectMode.ext_cm_Startup, addInInst, ref custom);
            addIn.OnStartupComplete(ref custom);
            window.FormClosing += (s, e) =>
            {
                addIn.OnBeginShutdown(ref custom);
                addIn.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, ref custom);
                addInInst.Connect = false;
            };
            WinApp.Run(window);
            return 0;
        }

        /// <summary>What COM does for Outlook with the add-in's registration: the class with that ProgId, made and used as IDTExtensibility2.</summary>
        static IDTExtensibility2 CreateAddIn(string path, string progId)
        {
            foreach (var type in Assembly.LoadFrom(path).GetExportedTypes())
            {
                var attr = (ProgIdAttribute)Attribute.GetCustomAttribute(type, typeof(ProgIdAttribute));
                if (attr != null && attr.Value == progId)
                    return (IDTExtensibility2)Activator.CreateInstance(type);
            }
            throw new TypeLoadException("No class with ProgId " + progId + " in " + path);
        }

        /// <summary>An ID in Outlook's form made from a folder's full path, so a queue the add-in keeps finds its mails after a restart.</summary>
        static string StableId(string path)
        {
            using (var md5 = System.Security.Cryptography.MD5.Create())
                return BitConverter.ToString(md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(Path.GetFullPath(path).TrimEnd('/')))).Replace("-", "");
        }

        static void LoadMails(string root, MAPIFolder folder)
        {
            foreach (var dir in Directory.GetDirectories(root).OrderBy(d => d, StringComparer.Ordinal))
            {
                var headers = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                string headersFile = Path.Combine(dir, "headers.txt");
                if (File.Exists(headersFile))
                    foreach (var line in File.ReadAllLines(headersFile).Where(l => l.Contains(":")))
                        headers[line.Substring(0, line.IndexOf(':')).Trim()] = line.Substring(line.IndexOf(':') + 1).Trim();

                string value;
                var item = (OutlookItem)folder.Items.Add(headers.TryGetValue("Class", out value) ? value : "IPM.Note");
                item.EntryID = StableId(dir);
                item.Subject = headers.TryGetValue("Subject", out value) ? value : Path.GetFileName(dir);
                if (headers.TryGetValue("Received", out value))
                    item.ReceivedTime = DateTime.Parse(value, CultureInfo.InvariantCulture);
                var mail = item as MailItem;
                if (mail != null)
                {
                    mail.SenderEmailAddress = headers.TryGetValue("From", out value) ? value : "";
                    mail.To = headers.TryGetValue("To", out value) ? value : "";
                    mail.CC = headers.TryGetValue("CC", out value) ? value : "";
                }
                string html = Path.Combine(dir, "body.html"), text = Path.Combine(dir, "body.txt");
                if (File.Exists(html)) item.HTMLBody = File.ReadAllText(html);
                else if (File.Exists(text)) item.Body = File.ReadAllText(text);

                var bodyFiles = new[] { "headers.txt", "body.html", "body.txt" };
                foreach (var file in Directory.GetFiles(dir).OrderBy(f => f, StringComparer.Ordinal))
                    if (!bodyFiles.Contains(Path.GetFileName(file), StringComparer.OrdinalIgnoreCase))
                        item.Attachments.Add(file);
            }
        }
    }

    /// <summary>The explorer: the folder's mails (the selected ones are the Selection) and the "Standard" command bar.</summary>
    class ExplorerWindow : Form
    {
        readonly Explorer explorer;
        readonly CommandBar standard;
        readonly ToolStrip toolbar = new ToolStrip();
        readonly ToolStripComboBox folderBox = new ToolStripComboBox { DropDownStyle = ComboBoxStyle.DropDownList };
        readonly ListView mails = new ListView { Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true, HideSelection = false };
        readonly List<CommandBarControl> shown = new List<CommandBarControl>();
        readonly MAPIFolder[] folders;
        bool filling;

        public ExplorerWindow(Explorer explorer, NameSpace session)
        {
            this.explorer = explorer;
            standard = explorer.CommandBars["Standard"];
            folders = new[] { session.GetDefaultFolder(OlDefaultFolders.olFolderInbox), session.GetDefaultFolder(OlDefaultFolders.olFolderDrafts) };
            Text = "Outlook host";
            Width = 800;
            Height = 500;
            foreach (var name in new[] { "From", "Subject", "Received", "Attachments" })
                mails.Columns.Add(name, name == "Subject" ? 340 : 150);
            folderBox.Items.AddRange(folders.Select(f => f.Name).ToArray());
            toolbar.Items.Add(folderBox);
            Controls.Add(mails);
            Controls.Add(toolbar);

            folderBox.SelectedIndexChanged += (s, e) =>
            {
                if (explorer.CurrentFolder != folders[folderBox.SelectedIndex]) explorer.CurrentFolder = folders[folderBox.SelectedIndex];
                FillMails();
            };
            mails.ItemSelectionChanged += (s, e) =>
            {
                if (filling) return;
                if (e.IsSelected) explorer.AddToSelection(e.Item.Tag);
                else explorer.RemoveFromSelection(e.Item.Tag);
            };
            mails.DoubleClick += (s, e) =>
            {
                if (mails.SelectedItems.Count > 0) ((OutlookItem)mails.SelectedItems[0].Tag).Display();
            };
            // As Outlook opens the explorer on the Inbox with its first mail selected.
            Shown += (s, e) =>
            {
                folderBox.SelectedIndex = Array.IndexOf(folders, explorer.CurrentFolder);
                if (mails.Items.Count > 0) mails.Items[0].Selected = true;
            };
            WinApp.Idle += SyncToolbar;
            FormClosed += (s, e) => WinApp.Idle -= SyncToolbar;
        }

        void FillMails()
        {
            filling = true;
            mails.Items.Clear();
            foreach (OutlookItem item in explorer.CurrentFolder.Items)
            {
                var mail = item as MailItem;
                mails.Items.Add(new ListViewItem(new[] { mail != null ? mail.SenderEmailAddress : "", item.Subject,
                    item.ReceivedTime.ToString("g"), item.Attachments.Count.ToString() }) { Tag = item });
            }
            filling = false;
        }

        /// <summary>Shows the visible controls of the "Standard" bar as they are now (the add-in adds, removes, enables them).</summary>
        void SyncToolbar(object sender, EventArgs e)
        {
            var controls = standard.Controls.Cast<CommandBarControl>().Where(c => c.Visible).ToList();
            if (!controls.SequenceEqual(shown))
            {
                while (toolbar.Items.Count > 1) toolbar.Items.RemoveAt(1);
                foreach (var control in controls)
                {
                    var button = new ToolStripButton { Tag = control };
                    button.Click += (s, a) => (((ToolStripItem)s).Tag as CommandBarButton)?.Execute();
                    toolbar.Items.Add(button);
                }
                shown.Clear();
                shown.AddRange(controls);
            }
            foreach (ToolStripItem button in toolbar.Items)
            {
                var control = button.Tag as CommandBarControl;
                if (control == null) continue;
                if (button.Text != control.Caption) button.Text = control.Caption;
                if (button.Enabled != control.Enabled) button.Enabled = control.Enabled;
            }
        }
    }
}
