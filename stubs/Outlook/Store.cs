// Stand-in for Outlook's Application, NameSpace, folders, items and mail store (Microsoft.Office.Interop.Outlook).
// All folders and items live in one XML file (store.xml) in the folder named by ACAL_OUTLOOK_STORE
// (default %TEMP%/ACalOutlookStore); it is read when an Application is made and written on every Save/Delete/Move.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using System.Threading;
using System.Xml.Linq;

namespace Microsoft.Office.Interop.Outlook
{
    public interface _Application
    {
        NameSpace Session { get; }
        string Version { get; }
        Explorers Explorers { get; }
        Inspectors Inspectors { get; }
        NameSpace GetNamespace(string Type);
        Explorer ActiveExplorer();
        Inspector ActiveInspector();
        dynamic ActiveWindow();
        dynamic CreateItem(OlItemType ItemType);
        Search AdvancedSearch(string Scope, object Filter = null, object SearchSubFolders = null, object Tag = null);
        void Quit();
    }
    public interface ApplicationEvents_11_Event
    {
        event Action Startup;
        event Action Quit;
        event Action<string> NewMailEx;
        event Action<Search> AdvancedSearchComplete;
    }

    public class Application : _Application, ApplicationEvents_11_Event
    {
        /// <summary>
        /// The signed-in user is always this fixed name and address, unlike Outlook, which takes
        /// them from the profile's account; CurrentUser, Resolve and Send all rely on these two
        /// values.
        /// </summary>
        internal const string UserName = "Teacher", UserAddress = "teacher@school.example";
        internal readonly string StoreDir, StoreFile;
        internal OlFolder Root, PublicRoot;
        internal readonly List<Category> CategoryList = new List<Category>();
        internal object Active;
        bool loading;

        public Application()
        {
            StoreDir = Environment.GetEnvironmentVariable("ACAL_OUTLOOK_STORE");
            if (string.IsNullOrEmpty(StoreDir)) StoreDir = Path.Combine(Path.GetTempPath(), "ACalOutlookStore");
            Directory.CreateDirectory(StoreDir);
            StoreFile = Path.Combine(StoreDir, "store.xml");
            Session = new NameSpace(this);
            Explorers = new Explorers(this);
            Inspectors = new Inspectors(this);
            Load();
            Explorers.Add(Session.GetDefaultFolder(OlDefaultFolders.olFolderInbox));
        }

        public NameSpace Session { get; }
        /// <summary>
        /// The version is a fixed string, unlike Outlook, which reports the installed build.
        /// </summary>
        public string Version => "16.0.0.17726";
        public Explorers Explorers { get; }
        public Inspectors Inspectors { get; }
        /// <summary>
        /// The Type argument is ignored and the one session is always returned, whereas Outlook
        /// supports only "MAPI" as the namespace type.
        /// </summary>
        public NameSpace GetNamespace(string Type) => Session;
        public Explorer ActiveExplorer() => Active as Explorer ?? Explorers.List.LastOrDefault();
        public Inspector ActiveInspector() => Active as Inspector ?? Inspectors.List.LastOrDefault();
        public dynamic ActiveWindow() => Active ?? (object)ActiveExplorer();

        public dynamic CreateItem(OlItemType ItemType)
        {
            // Journal, note and any other item types fall through to the Tasks folder and then
            // come back from OlItem.Create as mail items with class IPM.Note, unlike Outlook,
            // which returns a JournalItem, NoteItem and so on.
            var f = ItemType == OlItemType.olMailItem ? OlDefaultFolders.olFolderDrafts : ItemType == OlItemType.olAppointmentItem ? OlDefaultFolders.olFolderCalendar
                : ItemType == OlItemType.olContactItem ? OlDefaultFolders.olFolderContacts : OlDefaultFolders.olFolderTasks;
            return OlItem.Create(this, ItemType, (OlFolder)Session.GetDefaultFolder(f));
        }

        public Search AdvancedSearch(string Scope, object Filter = null, object SearchSubFolders = null, object Tag = null)
        {
            // The search runs to completion right here in the Search constructor, so Results is
            // already full before the call returns. In Outlook the search runs in the background
            // and its results are ready only when AdvancedSearchComplete is raised.
            var search = new Search(this, Scope, Filter as string ?? "", SearchSubFolders is bool b && b, Tag as string ?? "");
            Post(() => AdvancedSearchComplete?.Invoke(search));
            return search;
        }

        /// <summary>
        /// Only the Quit event is raised and open inspectors are closed. Explorers stay open and
        /// nothing shuts down, unlike Outlook, which exits.
        /// </summary>
        public void Quit() { quit?.Invoke(); foreach (var i in Inspectors.List.ToList()) i.Close(); }

        // Host side: Outlook has finished starting.
        public void RaiseStartup() => Startup?.Invoke();

        public event Action Startup;
        event Action quit;
        event Action ApplicationEvents_11_Event.Quit { add => quit += value; remove => quit -= value; }
        public event Action<string> NewMailEx;
        public event Action<Search> AdvancedSearchComplete;

        // Outlook raises these events from its message loop, after the call that caused them has returned;
        // with no message loop running they are raised at once.
        internal static void Post(Action a)
        {
            if (SynchronizationContext.Current is System.Windows.Forms.WindowsFormsSynchronizationContext ctx && System.Windows.Forms.Application.MessageLoop) ctx.Post(_ => a(), null); else a();
        }

        // Delivery takes a moment, as through a mail server: with a message loop running, the new-mail event comes
        // a little later, once the window the mail was sent from has closed.
        internal void RaiseNewMail(string entryId)
        {
            if (!System.Windows.Forms.Application.MessageLoop) { NewMailEx?.Invoke(entryId); return; }
            var t = new System.Windows.Forms.Timer { Interval = 200 };
            t.Tick += (s, e) => { t.Dispose(); NewMailEx?.Invoke(entryId); };
            t.Start();
        }

        internal IEnumerable<OlFolder> AllFolders() => Root.Tree().Concat(PublicRoot.Tree());

        internal static string NewId() => "00000000" + Guid.NewGuid().ToString("N").ToUpperInvariant();

        // ---- persistence: one XML file for folders, items, views and categories ----
        void Load()
        {
            loading = true;
            try
            {
                if (File.Exists(StoreFile))
                {
                    var doc = XDocument.Load(StoreFile);
                    Root = OlFolder.FromXml(this, null, doc.Root.Element("folder"));
                    PublicRoot = OlFolder.FromXml(this, null, doc.Root.Elements("folder").Skip(1).First());
                    foreach (var c in doc.Root.Elements("category"))
                        CategoryList.Add(new Category(this, (string)c.Attribute("name"), (OlCategoryColor)(int)c.Attribute("color")));
                    return;
                }
                Root = new OlFolder(this, null, UserAddress, OlItemType.olMailItem);
                foreach (var d in new[] { ("Inbox", OlDefaultFolders.olFolderInbox, OlItemType.olMailItem), ("Sent Items", OlDefaultFolders.olFolderSentMail, OlItemType.olMailItem),
                    ("Deleted Items", OlDefaultFolders.olFolderDeletedItems, OlItemType.olMailItem), ("Drafts", OlDefaultFolders.olFolderDrafts, OlItemType.olMailItem),
                    ("Outbox", OlDefaultFolders.olFolderOutbox, OlItemType.olMailItem), ("Calendar", OlDefaultFolders.olFolderCalendar, OlItemType.olAppointmentItem),
                    ("Contacts", OlDefaultFolders.olFolderContacts, OlItemType.olContactItem), ("Tasks", OlDefaultFolders.olFolderTasks, OlItemType.olTaskItem),
                    ("Journal", OlDefaultFolders.olFolderJournal, OlItemType.olJournalItem), ("Notes", OlDefaultFolders.olFolderNotes, OlItemType.olNoteItem) })
                    Root.Add(new OlFolder(this, Root, d.Item1, d.Item3) { Default = d.Item2 });
                PublicRoot = new OlFolder(this, null, "Public Folders - " + UserAddress, OlItemType.olMailItem);
                PublicRoot.Add(new OlFolder(this, PublicRoot, "All Public Folders", OlItemType.olMailItem) { Default = OlDefaultFolders.olPublicFoldersAllPublicFolders });
                foreach (var c in new[] { "Red", "Orange", "Yellow", "Green", "Blue", "Purple" })
                    CategoryList.Add(new Category(this, c + " Category", (OlCategoryColor)Enum.Parse(typeof(OlCategoryColor), "olCategoryColor" + c)));
            }
            finally { loading = false; }
        }

        // Every change is written at once, as Outlook's store keeps it.
        internal void SaveStore()
        {
            if (loading) return;
            var doc = new XDocument(new XElement("store", Root.ToXml(), PublicRoot.ToXml(),
                CategoryList.Select(c => new XElement("category", new XAttribute("name", c.Name), new XAttribute("color", (int)c.Color)))));
            var tmp = StoreFile + ".tmp";
            doc.Save(tmp);
            File.Copy(tmp, StoreFile, true);
            File.Delete(tmp);
        }

        // Reading and writing the properties marked [S] on items and views.
        static readonly Dictionary<Type, PropertyInfo[]> stored = new Dictionary<Type, PropertyInfo[]>();
        internal static void WriteProps(object o, XElement e)
        {
            if (!stored.TryGetValue(o.GetType(), out var ps)) stored[o.GetType()] = ps = o.GetType().GetProperties().Where(p => p.IsDefined(typeof(S))).ToArray();
            foreach (var p in ps)
            {
                var v = p.GetValue(o);
                if (v != null) e.Add(new XElement("p", new XAttribute("n", p.Name), Text(v)));
            }
        }
        internal static string Text(object v) => v is DateTime d ? d.ToString("o") : Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture);
        internal static object Parse(string s, Type t) => t == typeof(string) ? s : t.IsEnum ? Enum.Parse(t, s) : t == typeof(DateTime)
            ? DateTime.Parse(s, null, System.Globalization.DateTimeStyles.RoundtripKind) : Convert.ChangeType(s, t, System.Globalization.CultureInfo.InvariantCulture);
        internal static void ReadProps(object o, XElement e)
        {
            foreach (var x in e.Elements("p"))
            {
                var p = o.GetType().GetProperty((string)x.Attribute("n"));
                if (p == null) continue;
                p.GetSetMethod(true).Invoke(o, new[] { Parse(x.Value, p.PropertyType) });
            }
        }
    }

    // Marks a property that the store keeps.
    [AttributeUsage(AttributeTargets.Property)] internal class S : Attribute { }

    public class NameSpace
    {
        internal readonly Application App;
        internal NameSpace(Application app) { App = app; Categories = new Categories(app); }
        public Categories Categories { get; }
        public Recipient CurrentUser => new Recipient(App, Application.UserAddress) { Name = Application.UserName };
        public Folders Folders => new Folders(App, new[] { App.Root, App.PublicRoot });

        public MAPIFolder GetDefaultFolder(OlDefaultFolders FolderType) =>
            App.AllFolders().FirstOrDefault(f => f.Default == FolderType) ?? throw new COMException("The attempted operation failed.  An object could not be found.");

        // A store's ID opens the store's top folder.
        public MAPIFolder GetFolderFromID(string EntryIDFolder, object EntryIDStore = null) =>
            App.AllFolders().FirstOrDefault(f => (f.EntryID == EntryIDFolder || f.ParentFolder == null && f.StoreID == EntryIDFolder) && (!(EntryIDStore is string s) || s == f.StoreID)) ?? throw new COMException("The operation failed. An object could not be found.");

        /// <summary>
        /// EntryIDStore is ignored and every folder in both trees is searched, unlike Outlook,
        /// which uses it to pick the store.
        /// </summary>
        public dynamic GetItemFromID(string EntryIDItem, object EntryIDStore = null) =>
            App.AllFolders().SelectMany(f => f.List).FirstOrDefault(i => i.EntryID == EntryIDItem) ?? throw new COMException("Could not open item. The operation failed. An object could not be found.");

        // Opens a file written by SaveAs(path, olMSG) as a new, unsaved item.
        public dynamic OpenSharedItem(string Path)
        {
            XElement e;
            try { e = XElement.Load(Path); } catch (Exception ex) { throw new COMException("Cannot open file: " + Path + ". " + ex.Message); }
            var item = OlItem.FromXml(App, (OlFolder)GetDefaultFolder(OlDefaultFolders.olFolderDrafts), e, System.IO.Path.GetDirectoryName(Path));
            item.Id = null; item.Folder = null;
            return item;
        }
    }

    public class OlFolder : Folder
    {
        internal readonly Application App;
        internal OlFolder ParentFolder;
        internal OlDefaultFolders? Default;
        internal readonly List<OlFolder> Children = new List<OlFolder>();
        internal readonly List<OlItem> List = new List<OlItem>();
        internal readonly List<View> ViewList = new List<View>();
        internal readonly List<UserDefinedProperty> Udps = new List<UserDefinedProperty>();
        internal string CurrentViewName;
        internal Action<object> ItemAddH, ItemChangeH;
        internal Action ItemRemoveH;
        internal int Version;
        internal void Added(OlItem i) { List.Add(i); Version++; ItemAddH?.Invoke(i); }
        internal void Removed(OlItem i) { if (List.Remove(i)) { Version++; ItemRemoveH?.Invoke(); } }
        string name;

        internal OlFolder(Application app, OlFolder parent, string name, OlItemType type)
        {
            App = app; ParentFolder = parent; this.name = name; DefaultItemType = type; EntryID = Application.NewId();
            View.AddDefaults(this);
        }

        public string Name { get => name; set { name = value; App.SaveStore(); } }
        public string EntryID { get; private set; }
        /// <summary>
        /// Both stores have a fixed ID that differs only in its last byte, unlike Outlook, where
        /// each store has its own ID.
        /// </summary>
        public string StoreID => "0000000038A1BB1005E5101AA1BB08002B2A56C2" + (IsPublic ? "50" : "00");
        string description = "";
        public string Description { get => description; set { description = value; App.SaveStore(); } }
        /// <summary>
        /// AddressBookName and ShowItemCount are kept only in memory: they are not written to
        /// store.xml and change nothing else, unlike Outlook, where they affect the address book
        /// and the folder list.
        /// </summary>
        public string AddressBookName { get; set; } = "";
        public OlItemType DefaultItemType { get; private set; }
        public string DefaultMessageClass => OlItem.ClassFor(DefaultItemType);
        public OlShowItemCount ShowItemCount { get; set; } = OlShowItemCount.olShowUnreadItemCount;
        public string FolderPath => ParentFolder == null ? "\\\\" + name : ParentFolder.FolderPath + "\\" + name;
        public string FullFolderPath => FolderPath;
        public dynamic Parent => (object)ParentFolder ?? App.Session;
        public Items Items => new Items(this, null);
        public Folders Folders => new Folders(App, Children, this);
        public Views Views => new Views(this);
        public View CurrentView => ViewList.FirstOrDefault(v => v.Name == CurrentViewName) ?? ViewList.FirstOrDefault();
        public UserDefinedProperties UserDefinedProperties => new UserDefinedProperties(this);
        internal bool IsPublic => (ParentFolder == null ? this : Ancestors().Last()) == App.PublicRoot;

        public void Display() { var e = App.Explorers.Add(this); e.Display(); }
        public void Delete()
        {
            if (Default != null || ParentFolder == null) throw new COMException("Cannot delete this folder.");
            var deleted = (OlFolder)App.Session.GetDefaultFolder(OlDefaultFolders.olFolderDeletedItems);
            ParentFolder.Children.Remove(this);
            if (!Ancestors().Contains(deleted)) { ParentFolder = deleted; deleted.Children.Add(this); }
            App.SaveStore();
        }

        internal IEnumerable<OlFolder> Ancestors() { for (var f = ParentFolder; f != null; f = f.ParentFolder) yield return f; }
        internal IEnumerable<OlFolder> Tree() => new[] { this }.Concat(Children.SelectMany(c => c.Tree()));
        internal void Add(OlFolder f) { f.ParentFolder = this; Children.Add(f); }
        public override string ToString() => name;

        internal XElement ToXml() => new XElement("folder", new XAttribute("id", EntryID), new XAttribute("name", name), new XAttribute("type", DefaultItemType),
            new XAttribute("default", Default?.ToString() ?? ""), new XAttribute("description", Description), new XAttribute("view", CurrentViewName ?? ""),
            Udps.Select(u => new XElement("udp", new XAttribute("name", u.Name), new XAttribute("type", u.Type))),
            ViewList.Select(v => v.ToXml()), List.Select(i => i.ToXml()), Children.Select(c => c.ToXml()));

        internal static OlFolder FromXml(Application app, OlFolder parent, XElement e)
        {
            var f = new OlFolder(app, parent, (string)e.Attribute("name"), (OlItemType)Enum.Parse(typeof(OlItemType), (string)e.Attribute("type")))
            { EntryID = (string)e.Attribute("id"), description = (string)e.Attribute("description"), CurrentViewName = (string)e.Attribute("view") };
            if ((string)e.Attribute("default") != "") f.Default = (OlDefaultFolders)Enum.Parse(typeof(OlDefaultFolders), (string)e.Attribute("default"));
            foreach (var u in e.Elements("udp")) f.Udps.Add(new UserDefinedProperty(f, (string)u.Attribute("name"), (OlUserPropertyType)Enum.Parse(typeof(OlUserPropertyType), (string)u.Attribute("type"))));
            if (e.Elements("view").Any()) { f.ViewList.Clear(); foreach (var v in e.Elements("view")) f.ViewList.Add(View.FromXml(f, v)); }
            foreach (var i in e.Elements("item")) f.List.Add(OlItem.FromXml(app, f, i, app.StoreDir));
            foreach (var c in e.Elements("folder")) f.Children.Add(FromXml(app, f, c));
            return f;
        }
    }

    public class Folders : IEnumerable
    {
        readonly Application app; readonly IList<OlFolder> list; readonly OlFolder owner;
        internal Folders(Application app, IList<OlFolder> list, OlFolder owner = null) { this.app = app; this.list = list; this.owner = owner; }
        public int Count => list.Count;
        public MAPIFolder this[object Index] => Index is string s ? list.FirstOrDefault(f => string.Equals(f.Name, s, StringComparison.OrdinalIgnoreCase)) ?? throw new COMException("The attempted operation failed.  An object could not be found.")
            : list[Convert.ToInt32(Index) - 1];
        public MAPIFolder Add(string Name, object Type = null)
        {
            if (owner == null) throw new COMException("Cannot create the folder.");
            if (list.Any(f => string.Equals(f.Name, Name, StringComparison.OrdinalIgnoreCase))) throw new COMException("Cannot create the folder. A folder with that name already exists.");
            var type = owner.DefaultItemType;
            if (Type != null && !(Type is System.Reflection.Missing))
            {
                var d = (OlDefaultFolders)Convert.ToInt32(Type);
                type = app.AllFolders().FirstOrDefault(f => f.Default == d)?.DefaultItemType ?? type;
            }
            var folder = new OlFolder(app, owner, Name, type);
            owner.Add(folder);
            app.SaveStore();
            return folder;
        }
        public IEnumerator GetEnumerator() => list.ToList().GetEnumerator();
    }

    // ---- items ----
    public abstract class OlItem : _OlItem, ItemEvents_10_Event
    {
        internal Application App;
        internal OlFolder Folder, Target;
        internal string Id;
        internal bool Loading;
        internal Inspector Insp;
        string subject, body, categories, messageClass;

        public string EntryID => Id ?? "";
        [S] public string Subject { get => subject; set => Set(ref subject, value); }
        // Outlook gives "" for an item with no body, never null.
        [S] public string Body { get => body ?? ""; set => Set(ref body, value); }
        [S] public string Categories { get => categories; set => Set(ref categories, value); }
        [S] public string MessageClass { get => messageClass; set => Set(ref messageClass, value); }
        [S] public DateTime CreationTime { get; internal set; } = DateTime.Now;
        [S] public DateTime LastModificationTime { get; internal set; } = DateTime.Now;
        public dynamic Parent => Folder ?? Target;
        public UserProperties UserProperties { get; }
        public Attachments Attachments { get; }
        public Recipients Recipients { get; }
        public Inspector GetInspector => App.Inspectors.For(this);

        protected OlItem() { UserProperties = new UserProperties(this); Attachments = new Attachments(this); Recipients = new Recipients(this); }

        protected void Set<T>(ref T field, T value, [CallerMemberName] string name = null)
        {
            if (EqualityComparer<T>.Default.Equals(field, value)) return;
            field = value;
            if (!Loading) propertyChange?.Invoke(name);
        }
        internal void Changed(string name) { if (!Loading) propertyChange?.Invoke(name); }

        protected ItemEvents_10_SendEventHandler send;
        ItemEvents_10_WriteEventHandler write;
        ItemEvents_10_PropertyChangeEventHandler propertyChange;
        event ItemEvents_10_SendEventHandler ItemEvents_10_Event.Send { add => send += value; remove => send -= value; }
        public event ItemEvents_10_WriteEventHandler Write { add => write += value; remove => write -= value; }
        public event ItemEvents_10_PropertyChangeEventHandler PropertyChange { add => propertyChange += value; remove => propertyChange -= value; }

        public void Save()
        {
            bool cancel = false;
            write?.Invoke(ref cancel);
            if (cancel) return;
            LastModificationTime = DateTime.Now;
            if (Folder == null) { Id = Id ?? Application.NewId(); Folder = Target; Folder.Added(this); App.SaveStore(); }
            else { App.SaveStore(); Folder.Version++; Folder.ItemChangeH?.Invoke(this); }
        }

        public void Delete()
        {
            var deleted = (OlFolder)App.Session.GetDefaultFolder(OlDefaultFolders.olFolderDeletedItems);
            if (Folder == null) return;
            if (Folder == deleted || Folder.Ancestors().Contains(deleted) || Folder.IsPublic) { var f = Folder; Folder = null; Id = null; f.Removed(this); }
            else MoveTo(deleted);
            App.Inspectors.List.FirstOrDefault(i => i.Item == this)?.Close();
            App.SaveStore();
        }

        public object Copy()
        {
            var c = FromXml(App, Folder ?? Target, ToXml(), App.StoreDir);
            c.Id = null; c.Folder = null;
            if (Folder != null) c.Save();
            return c;
        }

        public object Move(MAPIFolder DestFldr)
        {
            if (Folder == null) Save();
            MoveTo((OlFolder)DestFldr);
            App.SaveStore();
            return this;
        }
        void MoveTo(OlFolder dest) { var f = Folder; Folder = Target = dest; f.Removed(this); dest.Added(this); }

        public void Display(object Modal = null) => GetInspector.Display(Modal);
        public void Close(object SaveMode = null)
        {
            // Only SaveMode 0 (olSave) saves. Discard and prompt-for-save both just close the
            // window and never ask the user, unlike Outlook, which prompts for olPromptForSave.
            if (SaveMode != null && Convert.ToInt32(SaveMode) == 0) Save();
            App.Inspectors.List.FirstOrDefault(i => i.Item == this)?.Close();
        }

        // There is no printer: a printout is appended as text to printout.txt in the store folder.
        public void PrintOut() => File.AppendAllText(Path.Combine(App.StoreDir, "printout.txt"), Text() + "\f\n");

        public void SaveAs(string Path, object Type = null)
        {
            var t = Type == null ? OlSaveAsType.olMSG : (OlSaveAsType)Convert.ToInt32(Type);
            // olMSG writes the item's XML rather than a real Outlook message file, so only
            // OpenSharedItem in this stub can read it back. Every type other than olMSG and olTXT,
            // such as RTF or DOC, is written as HTML, unlike Outlook, which writes each format.
            if (t == OlSaveAsType.olMSG) { ToXml().Save(Path); return; }
            if (t == OlSaveAsType.olTXT) { File.WriteAllText(Path, Text()); return; }
            var html = (this as OlMailItem)?.HtmlOrNull ?? "<html><body><pre>" + System.Net.WebUtility.HtmlEncode(body ?? "") + "</pre></body></html>";
            File.WriteAllText(Path, html);
        }

        internal virtual string Text() => "Subject: " + subject + "\r\n\r\n" + body;
        public override string ToString() => subject;

        internal static string ClassFor(OlItemType t) => t == OlItemType.olAppointmentItem ? "IPM.Appointment" : t == OlItemType.olContactItem ? "IPM.Contact" : t == OlItemType.olTaskItem ? "IPM.Task" : "IPM.Note";

        internal static OlItem Create(Application app, OlItemType type, OlFolder target, string messageClass = null)
        {
            OlItem i = type == OlItemType.olAppointmentItem ? new OlAppointmentItem() : type == OlItemType.olContactItem ? new OlContactItem()
                : type == OlItemType.olTaskItem ? (OlItem)new OlTaskItem() : new OlMailItem();
            i.App = app; i.Target = target; i.Loading = true; i.MessageClass = messageClass ?? ClassFor(type); i.Loading = false;
            return i;
        }

        internal XElement ToXml()
        {
            var e = new XElement("item", new XAttribute("kind", GetType().Name), new XAttribute("id", Id ?? ""));
            Application.WriteProps(this, e);
            foreach (UserProperty u in UserProperties) e.Add(new XElement("u", new XAttribute("n", u.Name), new XAttribute("t", u.Type), u.Value == null ? "" : Application.Text(u.Value)));
            foreach (Recipient r in Recipients) e.Add(new XElement("r", new XAttribute("name", r.Name ?? ""), new XAttribute("address", r.Address ?? ""), new XAttribute("type", r.Type)));
            foreach (Attachment a in Attachments) e.Add(new XElement("a", new XAttribute("file", a.FileName), new XAttribute("display", a.DisplayName ?? ""), new XAttribute("path", a.StoredPath)));
            return e;
        }

        internal static OlItem FromXml(Application app, OlFolder folder, XElement e, string baseDir)
        {
            var kind = (string)e.Attribute("kind");
            var i = Create(app, kind == nameof(OlAppointmentItem) ? OlItemType.olAppointmentItem : kind == nameof(OlContactItem) ? OlItemType.olContactItem
                : kind == nameof(OlTaskItem) ? OlItemType.olTaskItem : OlItemType.olMailItem, folder);
            i.Loading = true;
            i.Folder = folder; i.Id = (string)e.Attribute("id");
            Application.ReadProps(i, e);
            foreach (var u in e.Elements("u")) i.UserProperties.AddValue(u.Attribute("n").Value, (OlUserPropertyType)Enum.Parse(typeof(OlUserPropertyType), u.Attribute("t").Value), u.Value);
            foreach (var r in e.Elements("r")) i.Recipients.List.Add(new Recipient(app, (string)r.Attribute("address")) { Name = (string)r.Attribute("name"), Type = (int)r.Attribute("type"), Owner = i });
            foreach (var a in e.Elements("a")) i.Attachments.List.Add(new Attachment(i.Attachments, (string)a.Attribute("file"), (string)a.Attribute("display"), Path.Combine(baseDir, (string)a.Attribute("path"))));
            i.Loading = false;
            return i;
        }
    }

    public class OlMailItem : OlItem, MailItem
    {
        string html, htmlText, senderName, senderAddress;
        // The HTML body and the plain body follow each other: setting one rewrites the other.
        [S] public string HTMLBody
        {
            get => HtmlOrNull ?? "<html><body>" + System.Net.WebUtility.HtmlEncode(Body ?? "").Replace("\n", "<br>\n") + "</body></html>";
            set
            {
                Set(ref html, value);
                if (value == null) return;
                var text = Regex.Replace(value, "<br\\s*/?>|</p>|</div>", "\r\n", RegexOptions.IgnoreCase);
                text = Regex.Replace(text, "<(head|style|script)[^>]*>.*?</\\1>|<[^>]*>", "", RegexOptions.IgnoreCase | RegexOptions.Singleline);
                var l = Loading; Loading = true; Body = htmlText = System.Net.WebUtility.HtmlDecode(text).Trim(); Loading = l;
                if (!l) BodyFormat = OlBodyFormat.olFormatHTML;
            }
        }
        internal string HtmlOrNull => html != null && Body == htmlText ? html : null;
        [S] public OlBodyFormat BodyFormat { get; set; } = OlBodyFormat.olFormatHTML;
        public string To { get => Recipients.Names(1); set { Recipients.SetType(1, value); Changed(nameof(To)); } }
        public string CC { get => Recipients.Names(2); set { Recipients.SetType(2, value); Changed(nameof(CC)); } }
        public string BCC { get => Recipients.Names(3); set { Recipients.SetType(3, value); Changed(nameof(BCC)); } }
        [S] public string SenderName { get => senderName; internal set => senderName = value; }
        [S] public string SenderEmailAddress { get => senderAddress; internal set => senderAddress = value; }
        [S] public string SentOnBehalfOfName { get; set; }
        [S] public DateTime SentOn { get; internal set; } = new DateTime(4501, 1, 1);
        [S] public DateTime ReceivedTime { get; internal set; } = new DateTime(4501, 1, 1);
        [S] public string ReceivedByName { get; internal set; }
        [S] public bool Sent { get; internal set; }

        // Send files the mail in Sent Items; a copy goes to the Inbox when the user is a recipient.
        public void Send()
        {
            // No Outbox and no mail server are used. The message goes straight to Sent Items, and
            // only a copy addressed to the user is ever delivered; other recipients get nothing,
            // unlike Outlook, which sends to everyone.
            if (Sent) throw new COMException("The item has been moved or deleted.");
            if (Recipients.Count == 0) throw new COMException("Outlook does not recognize one or more names.");
            if (!Recipients.ResolveAll()) throw new COMException("Outlook does not recognize one or more names.");
            bool cancel = false;
            send?.Invoke(ref cancel);
            if (cancel) return;
            Loading = true;
            // The user is an Exchange mailbox, so the sender address is its Exchange (X.500) address, not the SMTP one.
            SenderName = Application.UserName; SenderEmailAddress = new ExchangeUser(Application.UserName, Application.UserAddress).Address; SentOn = DateTime.Now; Sent = true;
            Loading = false;
            var sent = (OlFolder)App.Session.GetDefaultFolder(OlDefaultFolders.olFolderSentMail);
            var from = Folder;
            Id = Id ?? Application.NewId();
            Folder = Target = sent;
            from?.Removed(this);
            App.Inspectors.List.FirstOrDefault(i => i.Item == this)?.Close();
            string newId = null; OlFolder inbox = null;
            if (Recipients.List.Any(r => string.Equals(r.Address, Application.UserAddress, StringComparison.OrdinalIgnoreCase)))
            {
                inbox = (OlFolder)App.Session.GetDefaultFolder(OlDefaultFolders.olFolderInbox);
                var copy = (OlMailItem)FromXml(App, inbox, ToXml(), App.StoreDir);
                copy.Loading = true; copy.Id = newId = Application.NewId(); copy.ReceivedTime = DateTime.Now; copy.ReceivedByName = Application.UserName; copy.Loading = false;
                inbox.List.Add(copy);
            }
            sent.List.Add(this); sent.Version++; if (inbox != null) inbox.Version++;
            App.SaveStore();
            sent.ItemAddH?.Invoke(this);
            if (newId != null) inbox.ItemAddH?.Invoke(inbox.List.Last());
            if (newId != null) App.RaiseNewMail(newId);
        }

        internal override string Text() => "From: " + SenderName + "\r\nTo: " + To + "\r\nCc: " + CC + "\r\nSent: " + (Sent ? SentOn.ToString("g") : "") + "\r\n" + base.Text();
    }

    public class OlAppointmentItem : OlItem, AppointmentItem
    {
        DateTime start = DateTime.Today.AddHours(DateTime.Now.Hour + 1), end = DateTime.Today.AddHours(DateTime.Now.Hour + 1.5);
        string location; bool allDay, reminderSet = true; int reminder = 15; OlBusyStatus busy = OlBusyStatus.olBusy;
        [S] public DateTime Start { get => start; set { var d = end - start; Set(ref start, value); if (!Loading) Set(ref end, value + d, nameof(End)); } }
        [S] public DateTime End { get => end; set => Set(ref end, value); }
        public int Duration { get => (int)(end - start).TotalMinutes; set => End = start.AddMinutes(value); }
        [S] public string Location { get => location; set => Set(ref location, value); }
        [S] public bool AllDayEvent
        {
            get => allDay;
            set
            {
                Set(ref allDay, value);
                if (!value || Loading) return;
                // An all-day event runs from midnight to midnight and shows as free.
                var s0 = start.Date; var e0 = end.TimeOfDay == TimeSpan.Zero ? end : end.Date.AddDays(1);
                Set(ref start, s0, nameof(Start)); Set(ref end, e0 <= s0 ? s0.AddDays(1) : e0, nameof(End));
                BusyStatus = OlBusyStatus.olFree;
            }
        }
        [S] public OlBusyStatus BusyStatus { get => busy; set => Set(ref busy, value); }
        [S] public bool IsOnlineMeeting { get; set; }
        [S] public bool ReminderSet { get => reminderSet; set => Set(ref reminderSet, value); }
        [S] public int ReminderMinutesBeforeStart { get => reminder; set => Set(ref reminder, value); }
        public OlRecurrenceState RecurrenceState => OlRecurrenceState.olApptNotRecurring;
        /// <summary>
        /// A new pattern is built from Start and End on every call, and its setters change nothing
        /// on the appointment, unlike Outlook, where setting the pattern makes the appointment
        /// recurring.
        /// </summary>
        public RecurrencePattern GetRecurrencePattern() => new RecurrencePattern(this);
        internal override string Text() => "Start: " + start.ToString("g") + "\r\nEnd: " + end.ToString("g") + "\r\nLocation: " + location + "\r\n" + base.Text();
    }

    public class OlContactItem : OlItem, ContactItem
    {
        /// <summary>
        /// Only these two contact fields exist, unlike Outlook's ContactItem, which has many more,
        /// such as phone numbers and further email addresses.
        /// </summary>
        [S] public string FullName { get; set; }
        [S] public string Email1Address { get; set; }
    }

    /// <summary>
    /// The task item adds nothing to the base item, so Outlook task properties such as due date or
    /// status are missing.
    /// </summary>
    public class OlTaskItem : OlItem, TaskItem { }

    // A one-off appointment's pattern (the store keeps no recurring series).
    public class RecurrencePattern
    {
        internal RecurrencePattern(OlAppointmentItem a) { PatternStartDate = a.Start.Date; PatternEndDate = a.End.Date; DayOfWeekMask = (OlDaysOfWeek)(1 << (int)a.Start.DayOfWeek); DayOfMonth = a.Start.Day; MonthOfYear = a.Start.Month; }
        public DateTime PatternStartDate { get; set; }
        public DateTime PatternEndDate { get; set; }
        public OlRecurrenceType RecurrenceType { get; set; } = OlRecurrenceType.olRecursDaily;
        public OlDaysOfWeek DayOfWeekMask { get; set; }
        public int DayOfMonth { get; set; }
        public int MonthOfYear { get; set; }
    }

    public class Items : IEnumerable
    {
        readonly OlFolder folder; readonly List<OlItem> fixedList;
        string sortBy; bool descending; int cursor, version = -1; Func<OlItem, bool> findFilter; List<OlItem> cache;
        internal Items(OlFolder folder, List<OlItem> list) { this.folder = folder; fixedList = list; }

        List<OlItem> Current()
        {
            if (cache != null && version == folder.Version) return cache;
            var l = (fixedList ?? folder.List).Where(i => i.Folder != null).ToList();
            if (sortBy != null) l = Sorted(l, sortBy, descending);
            version = folder.Version;
            return cache = l;
        }

        public int Count => Current().Count;
        /// <summary>
        /// IncludeRecurrences is only stored and copied by Restrict. Because no appointment recurs,
        /// it never adds occurrences, unlike Outlook, which expands recurring series when it is
        /// set.
        /// </summary>
        public bool IncludeRecurrences { get; set; }
        public MAPIFolder Parent => folder;
        public dynamic this[object Index]
        {
            get
            {
                var l = Current();
                if (Index is string s) return l.FirstOrDefault(i => string.Equals(i.Subject, s, StringComparison.OrdinalIgnoreCase)) ?? throw new COMException("The attempted operation failed.  An object could not be found.");
                int n = Convert.ToInt32(Index);
                if (n < 1 || n > l.Count) throw new IndexOutOfRangeException("Array index out of bounds.");
                return l[n - 1];
            }
        }

        public dynamic Add(object Type = null)
        {
            if (Type is string cls) return OlItem.Create(folder.App, cls.StartsWith("IPM.Appointment") ? OlItemType.olAppointmentItem : cls.StartsWith("IPM.Contact") ? OlItemType.olContactItem : cls.StartsWith("IPM.Task") ? OlItemType.olTaskItem : OlItemType.olMailItem, folder, cls);
            return OlItem.Create(folder.App, Type == null || Type is Missing ? folder.DefaultItemType : (OlItemType)Convert.ToInt32(Type), folder);
        }

        public dynamic Find(string Filter) { findFilter = Outlook.Filter.Parse(Filter); cursor = 0; return FindNext(); }
        public dynamic FindNext()
        {
            if (findFilter == null) return null;
            var l = Current();
            while (cursor < l.Count) { var i = l[cursor++]; if (findFilter(i)) return i; }
            return null;
        }
        public Items Restrict(string Filter) { var f = Outlook.Filter.Parse(Filter); return new Items(folder, Current().Where(f).ToList()) { sortBy = sortBy, descending = descending, IncludeRecurrences = IncludeRecurrences }; }
        public void Sort(string Property, object Descending = null) { sortBy = Property.Trim('[', ']', ' '); descending = Descending is bool d && d; cache = null; }
        // Sort for Items and Results: by the named property, as Outlook's Sort("[Start]", descending).
        internal static List<OlItem> Sorted(IEnumerable<OlItem> l, string name, bool descending)
        {
            var sorted = l.OrderBy(i => Filter.Value(i, name) as IComparable).ToList();
            if (descending) sorted.Reverse();
            return sorted;
        }
        public dynamic GetFirst() => Current().FirstOrDefault();
        public IEnumerator GetEnumerator() => Current().GetEnumerator();
        public event Action<object> ItemAdd { add => folder.ItemAddH += value; remove => folder.ItemAddH -= value; }
        public event Action<object> ItemChange { add => folder.ItemChangeH += value; remove => folder.ItemChangeH -= value; }
        public event Action ItemRemove { add => folder.ItemRemoveH += value; remove => folder.ItemRemoveH -= value; }
    }

    // Jet ("[Subject] = 'x' AND [Start] <= '...'") and DASL ("@SQL=\"urn:...\" LIKE '%x%'") filters.
    internal static class Filter
    {
        /// <summary>
        /// Only the DASL names in this table map to item properties. Any other name is looked up as
        /// a property or user property of that exact name, and if none exists it never matches,
        /// unlike Outlook, which understands the full DASL and MAPI property namespace.
        /// </summary>
        static readonly Dictionary<string, string> Dasl = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            ["urn:schemas:calendar:dtstart"] = "Start", ["urn:schemas:calendar:dtend"] = "End", ["urn:schemas:calendar:location"] = "Location",
            ["urn:schemas-microsoft-com:office:office#Keywords"] = "Categories", ["urn:schemas:httpmail:subject"] = "Subject",
            ["urn:schemas:httpmail:textdescription"] = "Body", ["urn:schemas:httpmail:datereceived"] = "ReceivedTime",
            ["http://schemas.microsoft.com/mapi/proptag/0x0e04001f"] = "To", ["http://schemas.microsoft.com/mapi/proptag/0x0e03001f"] = "CC",
            ["http://schemas.microsoft.com/mapi/proptag/0x0065001f"] = "SenderEmailAddress", ["http://schemas.microsoft.com/mapi/proptag/0x0042001f"] = "SenderName",
            ["http://schemas.microsoft.com/mapi/proptag/0x4030001F"] = "SenderName", ["http://schemas.microsoft.com/mapi/proptag/0x4038001F"] = "SenderName",
            ["http://schemas.microsoft.com/mapi/proptag/0x5D01001F"] = "SenderEmailAddress", ["http://schemas.microsoft.com/mapi/proptag/0x0FFF0102"] = "EntryID",
            ["http://schemas.microsoft.com/mapi/proptag/0x1000001F"] = "Body", ["http://schemas.microsoft.com/mapi/proptag/0x0037001F"] = "Subject",
            ["http://schemas.microsoft.com/mapi/id/{00062004-0000-0000-C000-000000000046}/8084001f"] = "Email1Address",
        };

        internal static object Value(OlItem item, string name)
        {
            if (Dasl.TryGetValue(name, out var n)) name = n;
            var p = item.GetType().GetProperty(name, BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase);
            if (p != null && p.GetIndexParameters().Length == 0) return p.GetValue(item);
            return item.UserProperties.Find(name)?.Value;
        }

        internal static Func<OlItem, bool> Parse(string filter)
        {
            if (filter.StartsWith("@SQL=", StringComparison.OrdinalIgnoreCase)) filter = filter.Substring(5);
            var tokens = Tokens(filter).ToList(); int pos = 0;
            var f = Or(tokens, ref pos);
            if (pos != tokens.Count) throw new COMException("Cannot parse condition. Error at \"" + tokens[pos].Item2 + "\".");
            return f;
        }

        // kinds: n = property name, v = literal, o = operator, w = word (AND/OR/NOT/LIKE), ( )
        static IEnumerable<(char, string)> Tokens(string s)
        {
            for (int i = 0; i < s.Length;)
            {
                char c = s[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '[') { int j = s.IndexOf(']', i); yield return ('n', s.Substring(i + 1, j - i - 1)); i = j + 1; continue; }
                if (c == '"' || c == '\'')
                {
                    var sb = new System.Text.StringBuilder(); i++;
                    while (i < s.Length) { if (s[i] == c) { if (i + 1 < s.Length && s[i + 1] == c) { sb.Append(c); i += 2; continue; } break; } sb.Append(s[i++]); }
                    i++;
                    yield return (c == '"' ? 'n' : 'v', sb.ToString()); continue;
                }
                if (c == '(' || c == ')') { yield return (c, c.ToString()); i++; continue; }
                if ("<>=".IndexOf(c) >= 0) { int j = i; while (j < s.Length && "<>=".IndexOf(s[j]) >= 0) j++; yield return ('o', s.Substring(i, j - i)); i = j; continue; }
                int k = i; while (k < s.Length && !char.IsWhiteSpace(s[k]) && "()<>='\"".IndexOf(s[k]) < 0) k++;
                var w = s.Substring(i, k - i); i = k;
                yield return (new[] { "AND", "OR", "NOT", "LIKE" }.Contains(w.ToUpperInvariant()) ? 'w' : 'v', w);
            }
        }

        static bool Word(List<(char, string)> t, int pos, string w) => pos < t.Count && t[pos].Item1 == 'w' && t[pos].Item2.Equals(w, StringComparison.OrdinalIgnoreCase);
        static Func<OlItem, bool> Or(List<(char, string)> t, ref int pos)
        {
            var l = And(t, ref pos);
            while (Word(t, pos, "OR")) { pos++; var a = l; var b = And(t, ref pos); l = i => a(i) || b(i); }
            return l;
        }
        static Func<OlItem, bool> And(List<(char, string)> t, ref int pos)
        {
            var l = Unary(t, ref pos);
            while (Word(t, pos, "AND")) { pos++; var a = l; var b = Unary(t, ref pos); l = i => a(i) && b(i); }
            return l;
        }
        static Func<OlItem, bool> Unary(List<(char, string)> t, ref int pos)
        {
            if (Word(t, pos, "NOT")) { pos++; var a = Unary(t, ref pos); return i => !a(i); }
            if (pos < t.Count && t[pos].Item1 == '(') { pos++; var e = Or(t, ref pos); pos++; return e; }
            if (pos + 3 > t.Count) throw new COMException("Cannot parse condition.");
            var name = t[pos++].Item2; var op = t[pos++].Item2.ToUpperInvariant(); var lit = t[pos++].Item2;
            return i => Compare(Value(i, name), op, lit, name);
        }

        static bool Compare(object v, string op, string lit, string name)
        {
            // A property the item lacks, or one whose value is null, fails every comparison,
            // including "<>".
            if (v == null) return false;
            if (op == "LIKE")
            {
                var rx = "^" + Regex.Escape(lit).Replace("%", ".*").Replace("_", ".") + "$";
                return Regex.IsMatch(v.ToString(), rx, RegexOptions.IgnoreCase | RegexOptions.Singleline);
            }
            int c;
            if (v is DateTime d)
            {
                if (!DateTime.TryParse(lit, out var l)) throw new COMException("The condition \"" + lit + "\" is not valid.");
                // Dates are compared only to the minute: seconds and finer parts on both sides are
                // dropped before comparing.
                c = Truncate(d).CompareTo(Truncate(l));
            }
            else if (v is bool b) c = b.CompareTo(lit == "1" || lit == "-1" || lit.Equals("true", StringComparison.OrdinalIgnoreCase) || lit.Equals("yes", StringComparison.OrdinalIgnoreCase));
            else if (v is Enum || v is int || v is double) c = Convert.ToDouble(v).CompareTo(double.TryParse(lit, out var n) ? n : Convert.ToDouble(Enum.Parse(v.GetType(), lit)));
            else
            {
                var s = v.ToString();
                // Categories is a keywords field: "= 'x'" also matches an item that has x among its categories.
                if (op == "=" && name.EndsWith("Categories", StringComparison.OrdinalIgnoreCase) || name.EndsWith("#Keywords", StringComparison.OrdinalIgnoreCase) && op == "=")
                    if (s.Split(',', ';').Any(x => x.Trim().Equals(lit, StringComparison.OrdinalIgnoreCase))) return true;
                c = string.Compare(s, lit, StringComparison.OrdinalIgnoreCase);
            }
            switch (op)
            {
                case "=": return c == 0;
                case "<>": return c != 0;
                case "<": return c < 0;
                case "<=": return c <= 0;
                case ">": return c > 0;
                case ">=": return c >= 0;
                default: throw new COMException("Cannot parse condition. Error at \"" + op + "\".");
            }
        }
        static DateTime Truncate(DateTime d) => new DateTime(d.Year, d.Month, d.Day, d.Hour, d.Minute, 0);
    }

    // ---- properties, recipients, attachments, categories ----
    public class UserProperty
    {
        object value;
        internal UserProperty(string name, OlUserPropertyType type, object v) { Name = name; Type = type; value = v; }
        public string Name { get; }
        public OlUserPropertyType Type { get; }
        /// <summary>
        /// The setter stores any value as given. It is not converted to Type, does not mark the
        /// item as changed and does not raise PropertyChange.
        /// </summary>
        public dynamic Value { get => value; set => this.value = value; }
    }

    public class UserProperties : IEnumerable
    {
        readonly OlItem item; internal readonly List<UserProperty> List = new List<UserProperty>();
        internal UserProperties(OlItem item) { this.item = item; }
        public int Count => List.Count;
        public UserProperty this[object Index] => Index is string s ? Find(s) : List[Convert.ToInt32(Index) - 1];
        internal UserProperty Find(string Name) => List.FirstOrDefault(p => string.Equals(p.Name, Name, StringComparison.OrdinalIgnoreCase));
        public UserProperty Add(string Name, OlUserPropertyType Type, object AddToFolderFields = null, object DisplayFormat = null)
        {
            var p = Find(Name);
            if (p != null) return p;
            p = AddValue(Name, Type, Type == OlUserPropertyType.olText ? "" : Type == OlUserPropertyType.olYesNo ? (object)false : Type == OlUserPropertyType.olDateTime ? (object)new DateTime(4501, 1, 1) : 0);
            // Adding the property to the folder's fields only takes effect when the item already
            // sits in a folder. The folder field is kept in memory until the next save of the
            // store.
            if (AddToFolderFields is bool b && b && item.Folder != null && item.Folder.Udps.All(u => u.Name != Name)) item.Folder.Udps.Add(new UserDefinedProperty(item.Folder, Name, Type));
            return p;
        }
        internal UserProperty AddValue(string name, OlUserPropertyType type, object value)
        {
            if (value is string s && type != OlUserPropertyType.olText)
                value = Application.Parse(s, type == OlUserPropertyType.olYesNo ? typeof(bool) : type == OlUserPropertyType.olDateTime ? typeof(DateTime) : typeof(double));
            var p = new UserProperty(name, type, value); List.Add(p); return p;
        }
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public class UserDefinedProperty
    {
        internal readonly OlFolder Folder;
        internal UserDefinedProperty(OlFolder f, string name, OlUserPropertyType type) { Folder = f; Name = name; Type = type; }
        public string Name { get; }
        public OlUserPropertyType Type { get; }
    }

    public class UserDefinedProperties : IEnumerable
    {
        readonly OlFolder folder;
        internal UserDefinedProperties(OlFolder f) { folder = f; }
        public int Count => folder.Udps.Count;
        public UserDefinedProperty this[object Index] => Index is string s ? Find(s) : folder.Udps[Convert.ToInt32(Index) - 1];
        UserDefinedProperty Find(string Name) => folder.Udps.FirstOrDefault(u => string.Equals(u.Name, Name, StringComparison.OrdinalIgnoreCase));
        public UserDefinedProperty Add(string Name, OlUserPropertyType Type, object DisplayFormat = null, object Formula = null)
        {
            if (Find(Name) != null) throw new COMException("A property with this name already exists.");
            var u = new UserDefinedProperty(folder, Name, Type); folder.Udps.Add(u); folder.App.SaveStore(); return u;
        }
        public IEnumerator GetEnumerator() => folder.Udps.ToList().GetEnumerator();
    }

    public class Recipient
    {
        readonly Application app;
        internal OlItem Owner;
        internal Recipient(Application app, string nameOrAddress) { this.app = app; Name = Address = nameOrAddress; }
        public string Name { get; internal set; }
        public string Address { get; internal set; }
        public int Type { get; set; } = 1;
        public AddressEntry AddressEntry => Resolve() ? new AddressEntry(Name, Address) : null;

        // The address book holds the user and the contacts in the Contacts folder; any SMTP address also resolves.
        public bool Resolve()
        {
            var key = (Address ?? "").Trim();
            if (key.Equals(Application.UserName, StringComparison.OrdinalIgnoreCase) || key.Equals(Application.UserAddress, StringComparison.OrdinalIgnoreCase))
            { Name = Application.UserName; Address = Application.UserAddress; return true; }
            var contacts = app.AllFolders().Where(f => f.DefaultItemType == OlItemType.olContactItem).SelectMany(f => f.List).OfType<OlContactItem>();
            var c = contacts.FirstOrDefault(x => string.Equals(x.FullName, key, StringComparison.OrdinalIgnoreCase) || string.Equals(x.Email1Address, key, StringComparison.OrdinalIgnoreCase));
            if (c != null && !string.IsNullOrEmpty(c.Email1Address)) { Name = c.FullName ?? c.Email1Address; Address = c.Email1Address; return true; }
            return Regex.IsMatch(key, @"^[^@\s;,]+@[^@\s;,]+\.[^@\s;,]+$");
        }
    }

    public class Recipients : IEnumerable
    {
        readonly OlItem item; internal readonly List<Recipient> List = new List<Recipient>();
        internal Recipients(OlItem item) { this.item = item; }
        public int Count => List.Count;
        public Recipient this[object Index] => List[Convert.ToInt32(Index) - 1];
        public bool ResolveAll() { bool all = true; foreach (var r in List) all &= r.Resolve(); return all; }
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
        internal string Names(int type) => string.Join("; ", List.Where(r => r.Type == type).Select(r => r.Name));
        internal void SetType(int type, string value)
        {
            List.RemoveAll(r => r.Type == type);
            foreach (var n in (value ?? "").Split(';', ',').Select(x => x.Trim()).Where(x => x != ""))
                List.Add(new Recipient(item.App, n) { Type = type, Owner = item });
        }
    }

    // The user is an Exchange mailbox; other addresses are plain SMTP entries.
    public class AddressEntry
    {
        internal AddressEntry(string name, string address) { Name = name; Address = address; }
        public string Name { get; }
        public string Address { get; }
        bool IsUser => string.Equals(Address, Application.UserAddress, StringComparison.OrdinalIgnoreCase);
        public OlAddressEntryUserType AddressEntryUserType => IsUser ? OlAddressEntryUserType.olExchangeUserAddressEntry : OlAddressEntryUserType.olSmtpAddressEntry;
        public ExchangeUser GetExchangeUser() => IsUser ? new ExchangeUser(Name, Address) : null;
    }

    public class ExchangeUser
    {
        internal ExchangeUser(string name, string smtp) { PrimarySmtpAddress = smtp; }
        public string PrimarySmtpAddress { get; }
        public string Address => "/o=School/ou=Exchange Administrative Group/cn=Recipients/cn=" + PrimarySmtpAddress.Split('@')[0];
        public OlAddressEntryUserType AddressEntryUserType => OlAddressEntryUserType.olExchangeUserAddressEntry;
    }

    public class Attachment
    {
        readonly Attachments owner;
        internal readonly string StoredPath;
        internal Attachment(Attachments owner, string fileName, string displayName, string storedPath)
        { this.owner = owner; FileName = fileName; DisplayName = string.IsNullOrEmpty(displayName) ? fileName : displayName; StoredPath = storedPath; PropertyAccessor = new PropertyAccessor(this); }
        public string FileName { get; }
        public string DisplayName { get; set; }
        public PropertyAccessor PropertyAccessor { get; }
        public void SaveAsFile(string Path) => File.Copy(StoredPath, Path, true);
    }

    public class PropertyAccessor
    {
        readonly Attachment att;
        internal PropertyAccessor(Attachment a) { att = a; }
        // Every stored attachment is a plain file attached by value: PR_ATTACH_METHOD (0x3705) is 1, and it has no
        // content ID, content location or flags (embedded-image properties), so reading those fails as in Outlook.
        public dynamic GetProperty(string SchemaName)
        {
            if (SchemaName.EndsWith("/0x37050003", StringComparison.OrdinalIgnoreCase)) return 1;
            throw new COMException("The property \"" + SchemaName + "\" is unknown or cannot be found.");
        }
    }

    public class Attachments : IEnumerable
    {
        readonly OlItem item; internal readonly List<Attachment> List = new List<Attachment>();
        internal Attachments(OlItem item) { this.item = item; }
        public int Count => List.Count;
        public Attachment this[object Index] => List[Convert.ToInt32(Index) - 1];
        // The file is copied into the store's attachment folder, so the item keeps it when the source goes.
        public Attachment Add(object Source, object Type = null, object Position = null, object DisplayName = null)
        {
            // Type and Position are ignored, so every attachment is a plain copied file. An item
            // source is first written to a temporary file through SaveAs and then attached as
            // Subject plus ".msg", or "Untitled.msg" when there is no subject.
            var src = Source is OlItem it ? SaveItem(it) : Source.ToString();
            if (!File.Exists(src)) throw new COMException("Cannot find this file. Verify the path and file name are correct.");
            var rel = Path.Combine("attachments", Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(Path.Combine(item.App.StoreDir, rel));
            var name = Source is OlItem i2 ? (i2.Subject ?? "Untitled") + ".msg" : Path.GetFileName(src);
            rel = Path.Combine(rel, name);
            File.Copy(src, Path.Combine(item.App.StoreDir, rel), true);
            var a = new Attachment(this, name, DisplayName as string, Path.Combine(item.App.StoreDir, rel));
            List.Add(a);
            return a;
        }
        string SaveItem(OlItem it) { var p = Path.GetTempFileName(); it.SaveAs(p); return p; }
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public class Category
    {
        readonly Application app; string name; OlCategoryColor color;
        internal Category(Application app, string name, OlCategoryColor color) { this.app = app; this.name = name; this.color = color; }
        public string Name { get => name; set { name = value; app.SaveStore(); } }
        public OlCategoryColor Color { get => color; set { color = value; app.SaveStore(); } }
        public override string ToString() => name;
    }

    public class Categories : IEnumerable
    {
        readonly Application app;
        internal Categories(Application app) { this.app = app; }
        public int Count => app.CategoryList.Count;
        public Category this[object Index] => Index is string s ? app.CategoryList.FirstOrDefault(c => string.Equals(c.Name, s, StringComparison.OrdinalIgnoreCase)) : app.CategoryList[Convert.ToInt32(Index) - 1];
        public Category Add(string Name, object Color = null, object ShortcutKey = null)
        {
            if (this[Name] != null) throw new COMException("A category with this name already exists.");
            // ShortcutKey is ignored, and a missing Color gives olCategoryColorNone.
            var c = new Category(app, Name, Color == null || Color is Missing ? OlCategoryColor.olCategoryColorNone : (OlCategoryColor)Convert.ToInt32(Color));
            app.CategoryList.Add(c); app.SaveStore(); return c;
        }
        public void Remove(object Index) { var c = this[Index]; if (c != null) { app.CategoryList.Remove(c); app.SaveStore(); } }
        public IEnumerator GetEnumerator() => app.CategoryList.ToList().GetEnumerator();
    }

    // ---- AdvancedSearch ----
    public class Search
    {
        internal Search(Application app, string scope, string filter, bool subFolders, string tag)
        {
            Tag = tag;
            // Scope is a comma-separated list of folder paths or bare folder names, each
            // optionally in single quotes with doubled quotes inside. A path that matches no
            // folder is silently skipped rather than raising an error.
            var paths = scope.Split(',').Select(p => p.Trim().Trim('\'').Replace("''", "'")).ToList();
            var folders = app.AllFolders().Where(f => paths.Any(p => string.Equals(f.FolderPath, p, StringComparison.OrdinalIgnoreCase) || string.Equals(f.Name, p, StringComparison.OrdinalIgnoreCase)));
            if (subFolders) folders = folders.SelectMany(f => f.Tree()).Distinct();
            var f2 = Outlook.Filter.Parse(filter);
            Results = new Results(folders.SelectMany(f => f.List).Where(f2).ToList());
        }
        public string Tag { get; }
        public Results Results { get; }
    }

    public class Results : IEnumerable
    {
        readonly List<OlItem> list;
        internal Results(List<OlItem> l) { list = l; }
        public int Count => list.Count;
        public dynamic this[object Index] => list[Convert.ToInt32(Index) - 1];
        public IEnumerator GetEnumerator() => list.ToList().GetEnumerator();
        public void Sort(string Property, object Descending = null)
        {
            // Results.Sort reorders the list in place, using the same property lookup as
            // Items.Sort. Items with no comparable value for the property sort first ascending and
            // last descending.
            var sorted = Items.Sorted(list, Property.Trim('[', ']', ' '), Descending is bool d && d);
            list.Clear(); list.AddRange(sorted);
        }
    }
}
