// Stands in for Outlook as the program that loads a COM add-in: fills the Outlook stand-in with the
// mails given, creates the add-in by its ProgId, calls it as Outlook does, and shows the mail list
// with a button for each ribbon button and each visible command bar button.
// Usage: OutlookHost <add-in.dll> <ProgId> [mail.eml ...]
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Xml.Linq;
using Microsoft.Office.Interop.Outlook;
using NetOffice.OfficeApi;
using NetOffice.OfficeApi.Tools;
using NetOffice.Tools;

namespace OutlookHost
{
    static class Program
    {
        [STAThread]
        static int Main(string[] args)
        {
            if (args.Length < 2)
            {
                Console.Error.WriteLine("Usage: OutlookHost <add-in.dll> <ProgId> [mail.eml ...]");
                return 2;
            }
            foreach (var eml in args.Skip(2)) RunningOutlook.LoadMail(eml);
            // The add-in's own references are found beside it.
            var folder = Path.GetDirectoryName(Path.GetFullPath(args[0]));
            AppDomain.CurrentDomain.AssemblyResolve += (s, e) =>
            {
                var path = Path.Combine(folder, new AssemblyName(e.Name).Name + ".dll");
                return File.Exists(path) ? Assembly.LoadFrom(path) : null;
            };
            Type[] types;
            try { types = Assembly.LoadFrom(Path.GetFullPath(args[0])).GetTypes(); }
            catch (ReflectionTypeLoadException e) { types = e.Types; }
            var type = types.First(t => t?.GetCustomAttribute<ProgIdAttribute>()?.Value == args[1]);
            System.Windows.Forms.Application.Run(new HostForm(Activator.CreateInstance(type)));
            return 0;
        }
    }

    class HostForm : Form
    {
        readonly object addin;
        readonly IDTExtensibility2 connection;
        readonly XElement[] ribbonButtons = new XElement[0];
        readonly FlowLayoutPanel buttons = new FlowLayoutPanel { Dock = DockStyle.Top, AutoSize = true };
        readonly ListBox mails = new ListBox { Dock = DockStyle.Fill, SelectionMode = SelectionMode.MultiExtended };
        Array custom = new object[0];

        public HostForm(object addin)
        {
            this.addin = addin;
            connection = (IDTExtensibility2)addin;
            Text = "Outlook";
            Width = 800;
            Height = 500;
            Controls.Add(mails);
            Controls.Add(buttons);
            mails.Items.AddRange(RunningOutlook.Mails.Select(m => (object)m.Subject).ToArray());
            mails.SelectedIndexChanged += (s, e) =>
                RunningOutlook.Select(mails.SelectedIndices.Cast<int>().Select(i => RunningOutlook.Mails[i]).ToArray());
            mails.DoubleClick += (s, e) => OpenMail();

            connection.OnConnection(new Microsoft.Office.Interop.Outlook.Application(), ext_ConnectMode.ext_cm_Startup, addin, ref custom);
            connection.OnStartupComplete(ref custom);
            // Only the explorer ribbon is requested, and only once at startup. Outlook also calls
            // GetCustomUI with inspector ribbon IDs when inspectors open, but here an opened mail
            // never gets ribbon XML of its own.
            var xml = (addin as IRibbonExtensibility)?.GetCustomUI("Microsoft.Outlook.Explorer");
            if (xml != null)
            {
                var ribbon = XDocument.Parse(xml).Root;
                var onLoad = (string)ribbon.Attribute("onLoad");
                if (onLoad != null) Call(onLoad, new RibbonUI());
                // Only elements named button become buttons, wherever they sit in the XML, and
                // tabs and groups are flattened into one row. Toggle buttons, check boxes and
                // other controls that Office would show are dropped.
                ribbonButtons = ribbon.Descendants().Where(e => e.Name.LocalName == "button").ToArray();
            }
            if (mails.Items.Count > 0) mails.SelectedIndex = 0;
            ShowButtons();
        }

        object Call(string callback, object argument) => addin.GetType().GetMethod(callback).Invoke(addin, new[] { argument });

        /// <summary>Opens the double-clicked mail in an inspector; the one open before is closed.</summary>
        void OpenMail()
        {
            if (mails.SelectedIndex < 0) return;
            var mail = RunningOutlook.Mails[mails.SelectedIndex];
            RunningOutlook.Open(mail);
            Text = "Outlook - " + mail.Subject;
            ShowButtons();
        }

        /// <summary>A button per ribbon button, then per visible button of the visible command bars.</summary>
        void ShowButtons()
        {
            buttons.Controls.Clear();
            foreach (var ribbonButton in ribbonButtons)
            {
                var control = new RibbonControl((string)ribbonButton.Attribute("id"));
                // Only the static label attribute is read. Callbacks such as getLabel, getVisible
                // and getEnabled, which Office calls to label and show a control, are ignored, so
                // every ribbon button appears here and is enabled.
                var button = new Button { Text = (string)ribbonButton.Attribute("label") ?? control.Id, AutoSize = true };
                var getImage = (string)ribbonButton.Attribute("getImage");
                if (getImage != null)
                {
                    button.Image = Call(getImage, control) as Image;
                    button.TextImageRelation = TextImageRelation.ImageAboveText;
                }
                var onAction = (string)ribbonButton.Attribute("onAction");
                if (onAction != null) button.Click += (s, e) => Call(onAction, control);
                buttons.Controls.Add(button);
            }
            var outlook = new NetOffice.OutlookApi.Application();
            var bars = outlook.ActiveExplorer().CommandBars.AsEnumerable();
            var inspector = outlook.ActiveInspector();
            if (inspector != null) bars = bars.Concat(inspector.CommandBars);
            foreach (var commandBarButton in bars.Where(b => b.Visible).SelectMany(b => b.Controls).Where(c => c.Visible))
            {
                var button = new Button { Text = commandBarButton.Caption, AutoSize = true };
                button.Click += (s, e) => commandBarButton.Execute();
                buttons.Controls.Add(button);
            }
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            RunningOutlook.Close();
            connection.OnBeginShutdown(ref custom);
            connection.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, ref custom);
            base.OnFormClosed(e);
        }
    }
}
