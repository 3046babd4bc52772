// Stands in for NetOffice's Outlook wrappers (NetOffice.OutlookApi): each wraps the object of the
// Outlook stand-in (Microsoft.Office.Interop.Outlook) it was made from; COMAddin is the add-in base.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using NetOffice.OfficeApi;
using NetOffice.OutlookApi.Enums;
using NetOffice.Tools;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace NetOffice.OutlookApi.Enums
{
    public enum OlObjectClass { olMail = 43 }

    public enum OlSaveAsType { olTXT = 0, olMSG = 3 }

    public enum OlItemType { olMailItem = 0 }
}

namespace NetOffice.OutlookApi
{
    public delegate void Inspectors_NewInspectorEventHandler(Inspector Inspector);

    public class Application
    {
        readonly Outlook.Application inner;

        /// <summary>Reaches the running Outlook.</summary>
        public Application() : this(new Outlook.Application()) { }

        internal Application(object application) { inner = (Outlook.Application)application; }

        internal static object Wrap(object item) => item is Outlook.MailItem mail ? new MailItem(mail) : item;

        public string Version => inner.Version;
        public Inspectors Inspectors => new Inspectors(inner.Inspectors);

        public object CreateItem(OlItemType ItemType) => Wrap(inner.CreateItem((Outlook.OlItemType)ItemType));

        public Explorer ActiveExplorer() => new Explorer(inner.ActiveExplorer());

        public Inspector ActiveInspector()
        {
            var inspector = inner.ActiveInspector();
            return inspector == null ? null : new Inspector(inspector);
        }
    }

    public class Inspectors
    {
        internal Inspectors(Outlook.Inspectors inner)
        {
            inner.NewInspector += inspector => NewInspectorEvent?.Invoke(new Inspector(inspector));
        }

        public event Inspectors_NewInspectorEventHandler NewInspectorEvent;
    }

    public class Explorer
    {
        readonly Outlook.Explorer inner;

        internal Explorer(Outlook.Explorer inner) { this.inner = inner; }

        public CommandBars CommandBars => CommandBars.Of(inner);
        /// <summary>The folder shown; Outlook's one explorer shows it.</summary>
        public MAPIFolder CurrentFolder => new MAPIFolder();
        public Selection Selection => new Selection(inner.Selection);
    }

    /// <summary>
    /// This folder holds no folder data and offers only GetExplorer. NetOffice's MAPIFolder also
    /// exposes the folder's name, items and subfolders.
    /// </summary>
    public class MAPIFolder
    {
        internal MAPIFolder() { }

        /// <summary>As in Outlook, a new explorer of the folder, not yet shown: nothing is selected in it.</summary>
        public Explorer GetExplorer() => new Explorer(new Outlook.Explorer());
    }

    public class Selection : IEnumerable<object>
    {
        readonly Outlook.Selection inner;

        internal Selection(Outlook.Selection inner) { this.inner = inner; }

        public int Count => inner.Count;

        public object this[object Index] => Application.Wrap(inner[Index]);

        public IEnumerator<object> GetEnumerator() => inner.Select(Application.Wrap).GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class Inspector
    {
        readonly Outlook.Inspector inner;

        internal Inspector(Outlook.Inspector inner) { this.inner = inner; }

        public object CurrentItem => Application.Wrap(inner.CurrentItem);
        public CommandBars CommandBars => CommandBars.Of(inner);
    }

    public class MailItem
    {
        readonly Outlook.MailItem inner;

        internal MailItem(Outlook.MailItem inner) { this.inner = inner; }

        public OlObjectClass Class => OlObjectClass.olMail;
        public string Subject { get => inner.Subject; set => inner.Subject = value; }
        public Attachments Attachments => new Attachments(inner.Attachments);

        public event Outlook.ItemEvents_CancelEventHandler OpenEvent { add => inner.Open += value; remove => inner.Open -= value; }
        public event Outlook.ItemEvents_CancelEventHandler CloseEvent { add => inner.Close += value; remove => inner.Close -= value; }

        /// <summary>Saves the mail as .msg (OlSaveAsType.olMSG) or as .txt (olTXT).</summary>
        public void SaveAs(string Path, object Type = null) => inner.SaveAs(Path, Type);

        public void Display(object Modal = null) => inner.Display(Modal);
    }

    public class Attachments : IEnumerable<Attachment>
    {
        readonly Outlook.Attachments inner;

        internal Attachments(Outlook.Attachments inner) { this.inner = inner; }

        public int Count => inner.Count;

        public Attachment this[object Index] => new Attachment(inner[Index]);

        public Attachment Add(object Source, object Type = null, object Position = null, object DisplayName = null) =>
            new Attachment(inner.Add(Source, Type, Position, DisplayName));

        public IEnumerator<Attachment> GetEnumerator() => inner.Select(a => new Attachment(a)).GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class Attachment
    {
        readonly Outlook.Attachment inner;

        internal Attachment(Outlook.Attachment inner) { this.inner = inner; }

        public string FileName => inner.FileName;

        public void SaveAsFile(string Path) => inner.SaveAsFile(Path);
    }
}

namespace NetOffice.OutlookApi.Tools
{
    /// <summary>
    /// The base of an Outlook add-in: raises OnConnection, OnStartupComplete, OnBeginShutdown and
    /// OnDisconnection when Outlook calls them, and gives Outlook the ribbon XML named by the class's
    /// CustomUI attribute.
    /// </summary>
    public class COMAddin : IDTExtensibility2, IRibbonExtensibility
    {
        public event OnConnectionEventHandler OnConnection;
        public event OnStartupCompleteEventHandler OnStartupComplete;
        public event OnBeginShutdownEventHandler OnBeginShutdown;
        public event OnDisconnectionEventHandler OnDisconnection;

        /// <summary>The Outlook application handed to OnConnection.</summary>
        public Application Application { get; private set; }

        void IDTExtensibility2.OnConnection(object Application, ext_ConnectMode ConnectMode, object AddInInst, ref Array custom)
        {
            this.Application = new Application(Application);
            OnConnection?.Invoke(Application, ConnectMode, AddInInst, ref custom);
        }

        void IDTExtensibility2.OnStartupComplete(ref Array custom) => OnStartupComplete?.Invoke(ref custom);

        void IDTExtensibility2.OnBeginShutdown(ref Array custom) => OnBeginShutdown?.Invoke(ref custom);

        void IDTExtensibility2.OnDisconnection(ext_DisconnectMode RemoveMode, ref Array custom)
        {
            OnDisconnection?.Invoke(RemoveMode, ref custom);
            Application = null;
        }

        string IRibbonExtensibility.GetCustomUI(string RibbonID)
        {
            var name = GetType().GetCustomAttribute<CustomUIAttribute>()?.Value;
            var stream = name == null ? null : GetType().Assembly.GetManifestResourceStream(name);
            if (stream == null) return null;
            using (var reader = new StreamReader(stream)) return reader.ReadToEnd();
        }
    }
}
