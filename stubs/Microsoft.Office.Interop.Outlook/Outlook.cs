// Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook): Outlook is a host program
// and cannot be had here, so this plain one keeps its items in a folder on disk: the folder named in
// the environment variable OUTLOOK_STORE, else "Outlook" in the user's local application data. Each
// default folder (Inbox, Drafts, Sent Items, Deleted Items, Calendar, Contacts, Tasks) is a
// sub-folder holding one XML file per item, named by the item's EntryID. Sending puts a message in
// Sent Items; the inbox lists what is in the Inbox folder.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Xml.Linq;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlBodyFormat { olFormatPlain = 1, olFormatHTML = 2 }
    public enum OlItemType { olMailItem = 0, olAppointmentItem = 1, olContactItem = 2, olTaskItem = 3 }
    public enum OlTaskStatus { olTaskNotStarted, olTaskInProgress, olTaskComplete, olTaskWaiting, olTaskDeferred }
    /// <summary>
    /// These number 0 to 6, but Outlook's own values differ (olFolderDeletedItems is 3,
    /// olFolderInbox 6). A number taken from real Outlook code would pick another folder here.
    /// </summary>
    public enum OlDefaultFolders { olFolderDeletedItems, olFolderDrafts, olFolderInbox, olFolderSentMail, olFolderCalendar, olFolderContacts, olFolderTasks }

    [ProgId("Outlook.Application")]
    public class Application
    {
        /// <summary>
        /// The type argument is ignored, whereas Outlook accepts only "MAPI".
        /// </summary>
        public NameSpace GetNamespace(string type)
        {
            return new NameSpace();
        }

        // A new item; it is kept in Drafts once saved.
        public object CreateItem(OlItemType itemType)
        {
            // Every item type is filed in Drafts on Save. Outlook instead keeps a created
            // appointment, contact or task in Calendar, Contacts or Tasks.
            return new NameSpace().GetDefaultFolder(OlDefaultFolders.olFolderDrafts).Items.Add(itemType);
        }
    }

    public class NameSpace
    {
        static readonly Dictionary<OlDefaultFolders, string> FolderNames = new Dictionary<OlDefaultFolders, string>
        {
            { OlDefaultFolders.olFolderInbox, "Inbox" }, { OlDefaultFolders.olFolderDrafts, "Drafts" },
            { OlDefaultFolders.olFolderSentMail, "Sent Items" }, { OlDefaultFolders.olFolderDeletedItems, "Deleted Items" },
            { OlDefaultFolders.olFolderCalendar, "Calendar" }, { OlDefaultFolders.olFolderContacts, "Contacts" },
            { OlDefaultFolders.olFolderTasks, "Tasks" }
        };

        internal static string Store
        {
            get
            {
                string store = Environment.GetEnvironmentVariable("OUTLOOK_STORE");
                return string.IsNullOrEmpty(store) ? Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Outlook") : store;
            }
        }

        public MAPIFolder GetDefaultFolder(OlDefaultFolders folder)
        {
            return new MAPIFolder(Path.Combine(Store, FolderNames[folder]));
        }

        // Nothing when no folder holds an item with that EntryID.
        public object GetItemFromID(string entryID)
        {
            // Outlook raises an error for an unknown EntryID; this gives null.
            return FolderNames.Values.Select(name => Path.Combine(Store, name, entryID + ".xml")).Where(File.Exists).Select(OutlookItem.Load).FirstOrDefault();
        }

        /// <summary>
        /// There is no session to end, so this does nothing.
        /// </summary>
        public void Logoff()
        {
        }
    }

    public class MAPIFolder
    {
        internal readonly string Path;

        internal MAPIFolder(string path)
        {
            Path = path;
        }

        public Items Items => new Items(this);
    }

    // The items of one folder, 1-based as in Outlook.
    public class Items : IEnumerable
    {
        readonly MAPIFolder folder;

        internal Items(MAPIFolder folder)
        {
            this.folder = folder;
        }

        List<object> All => Directory.Exists(folder.Path)
            ? Directory.GetFiles(folder.Path, "*.xml").Select(OutlookItem.Load).OrderBy(item => item.Saved).Cast<object>().ToList()
            : new List<object>();

        public int Count => All.Count;

        public object this[int index] => All[index - 1];

        public IEnumerator GetEnumerator()
        {
            return All.GetEnumerator();
        }

        // A new item of the type (0: mail) in this folder; it is written on Save.
        public object Add(object type)
        {
            OutlookItem item;
            switch ((OlItemType)Convert.ToInt32(type))
            {
                case OlItemType.olAppointmentItem: item = new AppointmentItem(); break;
                case OlItemType.olContactItem: item = new ContactItem(); break;
                case OlItemType.olTaskItem: item = new TaskItem(); break;
                default: item = new MailItem(); break;
            }
            item.Folder = folder.Path;
            return item;
        }
    }

    public abstract class OutlookItem
    {
        internal XElement X;
        internal string Folder;

        protected OutlookItem()
        {
            // The EntryID is made when the item is created, whereas Outlook gives a new item its
            // EntryID only once it is first saved.
            X = new XElement(GetType().Name, new XElement("EntryID", Guid.NewGuid().ToString("N")));
        }

        internal static OutlookItem Load(string file)
        {
            XElement x = XElement.Load(file);
            var item = (OutlookItem)Activator.CreateInstance(typeof(OutlookItem).Assembly.GetType(typeof(OutlookItem).Namespace + "." + x.Name.LocalName));
            item.X = x;
            item.Folder = System.IO.Path.GetDirectoryName(file);
            return item;
        }

        internal DateTime Saved => Get<DateTime>("Saved");

        public string EntryID => Get<string>();

        public void Save()
        {
            X.SetElementValue("Saved", DateTime.Now.ToString("o"));
            Directory.CreateDirectory(Folder);
            X.Save(System.IO.Path.Combine(Folder, EntryID + ".xml"));
        }

        // Moves the item to Deleted Items; an item already there is removed.
        public void Delete()
        {
            string file = System.IO.Path.Combine(Folder, EntryID + ".xml");
            if (Folder == new NameSpace().GetDefaultFolder(OlDefaultFolders.olFolderDeletedItems).Path)
                File.Delete(file);
            else
                Move(OlDefaultFolders.olFolderDeletedItems);
        }

        // Moves the item to another default folder.
        internal void Move(OlDefaultFolders folder)
        {
            string old = System.IO.Path.Combine(Folder, EntryID + ".xml");
            Folder = new NameSpace().GetDefaultFolder(folder).Path;
            Save();
            if (File.Exists(old) && old != System.IO.Path.Combine(Folder, EntryID + ".xml"))
                File.Delete(old);
        }

        protected T Get<T>([CallerMemberName] string name = null)
        {
            XElement field = X.Element(name);
            if (field == null)
                return typeof(T) == typeof(string) ? (T)(object)"" : default(T);
            if (typeof(T).IsEnum)
                return (T)Enum.Parse(typeof(T), field.Value);
            if (typeof(T) == typeof(DateTime))
                return (T)(object)DateTime.Parse(field.Value, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind);
            return (T)Convert.ChangeType(field.Value, typeof(T), CultureInfo.InvariantCulture);
        }

        protected void Set(object value, [CallerMemberName] string name = null)
        {
            X.SetElementValue(name, value is DateTime ? ((DateTime)value).ToString("o") : Convert.ToString(value, CultureInfo.InvariantCulture));
        }
    }

    public interface _MailItem
    {
        string Body { get; set; }
        OlBodyFormat BodyFormat { get; set; }
        string HTMLBody { get; set; }
        string Subject { get; set; }
        string To { get; set; }
        void Display();
        void Send();
    }

    public class MailItem : OutlookItem, _MailItem
    {
        public string Subject { get => Get<string>(); set => Set(value); }
        public string To { get => Get<string>(); set => Set(value); }
        public string CC { get => Get<string>(); set => Set(value); }
        public string BCC { get => Get<string>(); set => Set(value); }
        public string Body { get => Get<string>(); set => Set(value); }
        public string HTMLBody { get => Get<string>(); set => Set(value); }
        public OlBodyFormat BodyFormat { get => Get<OlBodyFormat>(); set => Set(value); }
        public string SenderName { get => Get<string>(); set => Set(value); }
        public string SenderEmailAddress { get => Get<string>(); set => Set(value); }
        public DateTime ReceivedTime { get => Get<DateTime>(); set => Set(value); }
        public bool UnRead { get => Get<bool>(); set => Set(value); }

        // The files attached to the message (their paths, kept with the item).
        public Attachments Attachments => new Attachments(this);

        // Bytes of the stored item.
        public int Size => X.ToString().Length;

        // There is no Outlook window here: the message the user would see is kept in Drafts.
        public void Display()
        {
            Save();
        }

        // Sending files the message in Sent Items.
        public void Send()
        {
            ReceivedTime = DateTime.Now;
            Move(OlDefaultFolders.olFolderSentMail);
        }
    }

    public class Attachments
    {
        readonly MailItem item;

        internal Attachments(MailItem item)
        {
            this.item = item;
        }

        // Attaches the file at the path Source.
        public void Add(object Source)
        {
            // Only the path is stored, and the file's contents are not copied into the item as
            // Outlook does. A later change to the file, or its removal, shows through.
            item.X.Add(new XElement("Attachment", Convert.ToString(Source, CultureInfo.InvariantCulture)));
        }
    }

    public class ContactItem : OutlookItem
    {
        public string FullName { get => Get<string>(); set => Set(value); }
        public string CompanyName { get => Get<string>(); set => Set(value); }
        public string Email1Address { get => Get<string>(); set => Set(value); }
        public string BusinessTelephoneNumber { get => Get<string>(); set => Set(value); }
        public string HomeTelephoneNumber { get => Get<string>(); set => Set(value); }
        public string MobileTelephoneNumber { get => Get<string>(); set => Set(value); }
    }

    public class AppointmentItem : OutlookItem
    {
        public string Subject { get => Get<string>(); set => Set(value); }
        public string Categories { get => Get<string>(); set => Set(value); }
        public string Location { get => Get<string>(); set => Set(value); }
        public DateTime Start { get => Get<DateTime>(); set => Set(value); }
        public DateTime End { get => Get<DateTime>(); set => Set(value); }
    }

    public class TaskItem : OutlookItem
    {
        public string Subject { get => Get<string>(); set => Set(value); }
        public DateTime DueDate { get => Get<DateTime>(); set => Set(value); }
        public bool Complete { get => Get<bool>(); set => Set(value); }
        public int PercentComplete { get => Get<int>(); set => Set(value); }
        public OlTaskStatus Status { get => Get<OlTaskStatus>(); set => Set(value); }
    }
}
