// Stands in for Outlook (Microsoft.Office.Interop.Outlook): one running Outlook in this process,
// filled by a host or a test through RunningOutlook, reached by every new Application().
using System;
using System.Collections;
using System.Collections.Generic;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlItemType { olMailItem = 0 }

    public enum OlAttachmentType { olByValue = 1 }

    public delegate void InspectorsEvents_NewInspectorEventHandler(Inspector Inspector);

    public delegate void ItemEvents_CancelEventHandler(ref bool Cancel);

    /// <summary>The running Outlook: its mails, accounts, explorer selection and open inspector.</summary>
    public static class RunningOutlook
    {
        public static readonly List<MailItem> Mails = new List<MailItem>();
        public static readonly List<Account> Accounts = new List<Account>();
        public static readonly Explorer Explorer = new Explorer();
        public static readonly Inspectors Inspectors = new Inspectors();
        public static Inspector ActiveInspector { get; private set; }

        /// <summary>Reads a mail from an .eml file into Outlook's mails.</summary>
        public static MailItem LoadMail(string emlPath)
        {
            var mail = MailItem.FromMime(MimeKit.MimeMessage.Load(emlPath));
            Mails.Add(mail);
            return mail;
        }

        public static Account AddAccount(string displayName)
        {
            var account = new Account { DisplayName = displayName };
            Accounts.Add(account);
            return account;
        }

        /// <summary>Makes these mails the explorer's selection.</summary>
        public static void Select(params MailItem[] mails)
        {
            Explorer.Selection.List.Clear();
            Explorer.Selection.List.AddRange(mails);
        }

        /// <summary>Opens the mail in an inspector, which becomes the active one.</summary>
        public static Inspector Open(MailItem mail)
        {
            Close();
            var inspector = new Inspector { CurrentItem = mail };
            ActiveInspector = inspector;
            Inspectors.RaiseNewInspector(inspector);
            mail.RaiseOpen();
            return inspector;
        }

        /// <summary>Closes the active inspector, if one is open.</summary>
        public static void Close()
        {
            var inspector = ActiveInspector;
            if (inspector == null) return;
            ActiveInspector = null;
            (inspector.CurrentItem as MailItem)?.RaiseClose();
        }

        /// <summary>Starts again from an empty Outlook.</summary>
        public static void Reset()
        {
            Close();
            Mails.Clear();
            Accounts.Clear();
            Explorer.Selection.List.Clear();
        }
    }

    public class Application
    {
        public NameSpace Session { get; } = new NameSpace();
        public Inspectors Inspectors => RunningOutlook.Inspectors;
        public string Version => "16.0.0.0";

        public Explorer ActiveExplorer() => RunningOutlook.Explorer;

        public Inspector ActiveInspector() => RunningOutlook.ActiveInspector;

        public object CreateItem(OlItemType ItemType) => new MailItem();
    }

    public class NameSpace
    {
        public Accounts Accounts { get; } = new Accounts();
    }

    public class Explorer
    {
        public Selection Selection { get; } = new Selection();
    }

    public class Inspector
    {
        public object CurrentItem { get; internal set; }
    }

    public class Inspectors
    {
        public event InspectorsEvents_NewInspectorEventHandler NewInspector;

        internal void RaiseNewInspector(Inspector inspector) => NewInspector?.Invoke(inspector);
    }

    public class Account
    {
        public string DisplayName { get; internal set; }
    }

    /// <summary>An Outlook collection: counted and indexed from 1.</summary>
    public class OutlookCollection<T> : IEnumerable<T>
    {
        internal readonly List<T> List;

        internal OutlookCollection(List<T> list) { List = list; }

        public int Count => List.Count;

        public T this[object Index] => List[Convert.ToInt32(Index) - 1];

        public IEnumerator<T> GetEnumerator() => List.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class Selection : OutlookCollection<object>
    {
        internal Selection() : base(new List<object>()) { }
    }

    public class Accounts : OutlookCollection<Account>
    {
        internal Accounts() : base(RunningOutlook.Accounts) { }
    }
}
