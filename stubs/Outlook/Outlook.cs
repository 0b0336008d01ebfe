// Stand-in for the Outlook object model (Microsoft.Office.Interop.Outlook), which has no build for
// Linux. It holds only the types and members the Outlook plugins and 016's OutlookFolderControl
// call. A profile's stores, folders and items are read from its data file,
// <local application data>/Outlook/<profile>.xml (see README.md), and read again whenever that
// file changes. Unset dates are 1/1/4501, as in Outlook. Creating the application records the
// profiles in the current user's registry, where Outlook keeps them.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Xml.Linq;
using Microsoft.Win32;

namespace Microsoft.Office.Interop.Outlook
{
    /// <summary>
    /// Builds Outlook's folder and item model from a profile's data file. A NameSpace logs on to
    /// one profile and builds its stores from that file the first time they are needed. The stores
    /// are built again only when the file's write time or length changes. Each folder hands out
    /// Items views over its own content list. Those views run their filters, occurrence expansion
    /// and sorting only when they are enumerated.
    /// </summary>
    public enum OlItemType
    {
        olMailItem = 0, olAppointmentItem = 1, olContactItem = 2, olTaskItem = 3,
        olJournalItem = 4, olNoteItem = 5, olPostItem = 6, olDistributionListItem = 7
    }

    public enum OlSensitivity { olNormal = 0, olPersonal = 1, olPrivate = 2, olConfidential = 3 }

    public enum OlImportance { olImportanceLow = 0, olImportanceNormal = 1, olImportanceHigh = 2 }

    public enum OlTaskStatus
    {
        olTaskNotStarted = 0, olTaskInProgress = 1, olTaskComplete = 2, olTaskWaiting = 3, olTaskDeferred = 4
    }

    public class Application
    {
        NameSpace session;

        /// <summary>
        /// Records the profiles where Outlook keeps them, under the current user's Windows
        /// Messaging Subsystem\Profiles key: one subkey per profile data file, and DefaultProfile.
        /// </summary>
        public Application()
        {
            string[] names = NameSpace.ProfileNames();
            // Outlook does not rewrite this key when its Application object is created. Here every
            // construction deletes the subkeys of profiles that have no data file, and it sets
            // DefaultProfile to the fixed name.
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(@"Software\Microsoft\Windows NT\CurrentVersion\Windows Messaging Subsystem\Profiles"))
            {
                foreach (string old in key.GetSubKeyNames().Except(names))
                    key.DeleteSubKeyTree(old);
                foreach (string name in names)
                    key.CreateSubKey(name).Close();
                key.SetValue("DefaultProfile", NameSpace.DefaultProfile);
            }
        }

        /// <summary>The one session of this application; "MAPI" is the only type.</summary>
        public NameSpace GetNamespace(string Type)
        {
            if (!string.Equals(Type, "MAPI", StringComparison.OrdinalIgnoreCase))
                throw new COMException("Unknown namespace type: " + Type);
            return session ?? (session = new NameSpace());
        }
    }

    public class NameSpace
    {
        /// <summary>Profile used when none is named.</summary>
        public const string DefaultProfile = "Outlook";

        string dataFile;
        DateTime loadedStamp;
        long loadedLength = -1;
        List<MAPIFolder> stores = new List<MAPIFolder>();

        /// <summary>The folder that holds one data file per profile.</summary>
        public static string ProfileFolder
        {
            get { return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Outlook"); }
        }

        /// <summary>
        /// Opens a profile: the one named, or with ShowDialog the one the user picks when there are
        /// several, or else the default profile. A named profile without a data file fails.
        /// </summary>
        public void Logon(object Profile = null, object Password = null, object ShowDialog = null, object NewSession = null)
        {
            string name = Profile as string;
            if (string.IsNullOrEmpty(name) && ShowDialog is bool && (bool)ShowDialog)
                name = PickProfile();
            if (string.IsNullOrEmpty(name))
                name = DefaultProfile;
            // Profile names match without regard to case, as Outlook's registry keys do (Mono's
            // registry gives them in lower case).
            string match = ProfileNames().FirstOrDefault(n => string.Equals(n, name, StringComparison.OrdinalIgnoreCase));
            string file = Path.Combine(ProfileFolder, (match ?? name) + ".xml");
            if (!string.Equals(name, DefaultProfile, StringComparison.OrdinalIgnoreCase) && !File.Exists(file))
                throw new COMException("The profile \"" + name + "\" was not found.");
            dataFile = file;
            loadedLength = -1;
        }

        /// <summary>The profiles: the names of the data files in ProfileFolder, sorted.</summary>
        internal static string[] ProfileNames()
        {
            return Directory.Exists(ProfileFolder)
                ? Directory.GetFiles(ProfileFolder, "*.xml").Select(Path.GetFileNameWithoutExtension).OrderBy(n => n).ToArray()
                : new string[0];
        }

        static string PickProfile()
        {
            string[] names = ProfileNames();
            if (names.Length < 2)
                return names.FirstOrDefault();
            using (var form = new Form { Text = "Choose Profile", FormBorderStyle = FormBorderStyle.FixedDialog, ClientSize = new System.Drawing.Size(260, 70), StartPosition = FormStartPosition.CenterScreen, MinimizeBox = false, MaximizeBox = false })
            {
                var list = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Location = new System.Drawing.Point(10, 10), Width = 240 };
                list.Items.AddRange(names);
                list.SelectedItem = names.Contains(DefaultProfile) ? DefaultProfile : names[0];
                var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new System.Drawing.Point(175, 40) };
                form.Controls.Add(list);
                form.Controls.Add(ok);
                form.AcceptButton = ok;
                if (form.ShowDialog() != DialogResult.OK)
                    throw new COMException("The profile choice was cancelled.");
                return (string)list.SelectedItem;
            }
        }

        /// <summary>The top folder of each store in the profile.</summary>
        public Folders Folders
        {
            get { return new Folders(Stores()); }
        }

        public MAPIFolder GetFolderFromID(string EntryIDFolder, object EntryIDStore = null)
        {
            string storeId = EntryIDStore as string;
            foreach (MAPIFolder store in Stores())
            {
                if (!string.IsNullOrEmpty(storeId) && store.StoreID != storeId)
                    continue;
                MAPIFolder found = Find(store, EntryIDFolder);
                if (found != null)
                    return found;
            }
            throw new COMException("The operation failed. An object could not be found.");
        }

        static MAPIFolder Find(MAPIFolder folder, string entryId)
        {
            if (folder.EntryID == entryId)
                return folder;
            foreach (MAPIFolder sub in folder.Folders)
            {
                MAPIFolder found = Find(sub, entryId);
                if (found != null)
                    return found;
            }
            return null;
        }

        List<MAPIFolder> Stores()
        {
            if (dataFile == null)
                Logon();
            var info = new FileInfo(dataFile);
            if (!info.Exists)
            {
                stores = new List<MAPIFolder>();
                loadedLength = -1;
            }
            else if (info.LastWriteTimeUtc != loadedStamp || info.Length != loadedLength)
            {
                stores = DataFile.Read(dataFile, this);
                loadedStamp = info.LastWriteTimeUtc;
                loadedLength = info.Length;
            }
            return stores;
        }
    }

    /// <summary>
    /// Only Count and enumeration exist here. Outlook's Folders collection also has an Item indexer
    /// and Add, Remove and navigation methods.
    /// </summary>
    public class Folders : IEnumerable
    {
        readonly List<MAPIFolder> list;

        internal Folders(List<MAPIFolder> folders) { list = folders; }

        public int Count { get { return list.Count; } }

        public IEnumerator GetEnumerator() { return list.GetEnumerator(); }
    }

    public class MAPIFolder
    {
        internal readonly List<MAPIFolder> SubFolders = new List<MAPIFolder>();
        internal readonly List<object> Contents = new List<object>();

        public string Name { get; internal set; }
        public string EntryID { get; internal set; }
        public string StoreID { get; internal set; }
        public OlItemType DefaultItemType { get; internal set; }

        /// <summary>The folder above, or the NameSpace for the top folder of a store.</summary>
        public object Parent { get; internal set; }

        public Folders Folders { get { return new Folders(SubFolders); } }

        /// <summary>A new collection on every read, as in Outlook.</summary>
        public Items Items { get { return new Items(Contents); } }
    }

    /// <summary>
    /// A folder's items. Sort and Restrict apply when the collection is enumerated; with
    /// IncludeRecurrences a recurring appointment gives one item per occurrence.
    /// </summary>
    public class Items : IEnumerable
    {
        readonly List<object> source;
        readonly List<Func<object, bool>> filters = new List<Func<object, bool>>();
        string sortProperty;
        bool sortDescending;

        internal Items(List<object> items) { source = items; }

        public bool IncludeRecurrences { get; set; }

        public void Sort(string Property, object Descending = null)
        {
            sortProperty = PropertyName(Property);
            sortDescending = Descending is bool && (bool)Descending;
        }

        /// <summary>
        /// Items meeting a filter of conditions "[Property] op 'value'" joined by AND, op one of
        /// = &lt;&gt; &lt; &lt;= &gt; &gt;=. Values are read in the current culture.
        /// </summary>
        public Items Restrict(string Filter)
        {
            var result = new Items(source) { IncludeRecurrences = IncludeRecurrences, sortProperty = sortProperty, sortDescending = sortDescending };
            result.filters.AddRange(filters);
            // Only conditions with a bracketed property, an operator and a quoted value, joined by
            // AND, parse here. Outlook's Jet filters also accept OR and NOT, and Outlook takes
            // @SQL= DASL queries. In this stub such filters throw COMException.
            foreach (string condition in Regex.Split(Filter.Trim(), @"\s+AND\s+", RegexOptions.IgnoreCase))
                result.filters.Add(Condition(condition));
            return result;
        }

        static string PropertyName(string text)
        {
            return text.Trim().TrimStart('[').TrimEnd(']');
        }

        static Func<object, bool> Condition(string text)
        {
            Match m = Regex.Match(text.Trim(), @"^\[(?<p>[^\]]+)\]\s*(?<op><>|>=|<=|=|>|<)\s*'(?<v>[^']*)'$");
            if (!m.Success)
                throw new COMException("Cannot parse condition. Error at \"" + text + "\".");
            string property = m.Groups["p"].Value, op = m.Groups["op"].Value, text2 = m.Groups["v"].Value;
            return item =>
            {
                object value = Value(item, property);
                if (value == null)
                    return false;
                int c;
                if (value is DateTime)
                    c = ((DateTime)value).CompareTo(DateTime.Parse(text2, CultureInfo.CurrentCulture));
                else if (value is string)
                    c = string.Compare((string)value, text2, StringComparison.OrdinalIgnoreCase);
                else if (value is Enum)
                    c = Convert.ToInt32(value).CompareTo(Convert.ToInt32(Enum.Parse(value.GetType(), text2)));
                else
                    c = ((IComparable)value).CompareTo(Convert.ChangeType(text2, value.GetType(), CultureInfo.CurrentCulture));
                switch (op)
                {
                    case "=": return c == 0;
                    case "<>": return c != 0;
                    case "<": return c < 0;
                    case "<=": return c <= 0;
                    case ">": return c > 0;
                    default: return c >= 0;
                }
            };
        }

        static object Value(object item, string property)
        {
            var info = item.GetType().GetProperty(property);
            return info == null ? null : info.GetValue(item, null);
        }

        public IEnumerator GetEnumerator()
        {
            IEnumerable<object> items = source;
            // Occurrences come out here whether or not the items were sorted. Outlook expects Sort
            // on [Start] before IncludeRecurrences for occurrences to come out properly.
            if (IncludeRecurrences)
                items = items.SelectMany(i => i is AppointmentItem ? ((AppointmentItem)i).Occurrences() : new[] { i });
            foreach (var filter in filters)
                items = items.Where(filter).ToList();
            if (sortProperty != null)
                items = sortDescending
                    ? items.OrderByDescending(i => Value(i, sortProperty), Comparer<object>.Default)
                    : items.OrderBy(i => Value(i, sortProperty), Comparer<object>.Default);
            return items.ToList().GetEnumerator();
        }
    }

    /// <summary>The stand-in's own base of the item classes: what every item has.</summary>
    public abstract class OutlookItem
    {
        public string EntryID { get; internal set; }
        public string Subject { get; set; }
        public string Body { get; set; }
        public DateTime CreationTime { get; internal set; }
        public DateTime LastModificationTime { get; internal set; }
        public OlSensitivity Sensitivity { get; set; }
        public OlImportance Importance { get; set; }
        public string Categories { get; set; }
        public abstract string MessageClass { get; }
    }

    public class AppointmentItem : OutlookItem
    {
        internal int RecurEveryDays;
        internal int RecurCount;

        /// <summary>
        /// MessageClass is fixed for each class here. In Outlook it is a read/write property.
        /// </summary>
        public override string MessageClass { get { return "IPM.Appointment"; } }
        public string Location { get; set; }
        public DateTime Start { get; set; }
        public DateTime End { get; set; }
        public bool ReminderSet { get; set; }
        public int ReminderMinutesBeforeStart { get; set; }
        public bool IsRecurring { get { return RecurCount > 1; } }

        /// <summary>This appointment alone, or each occurrence of a recurring one.</summary>
        internal IEnumerable<object> Occurrences()
        {
            if (RecurCount < 2)
            {
                yield return this;
                yield break;
            }
            for (int n = 0; n < RecurCount; n++)
            {
                var occurrence = (AppointmentItem)MemberwiseClone();
                // Recurrence is only "every RecurEveryDays days, RecurCount times" here. Outlook
                // also has weekly, monthly and yearly patterns, end dates and exceptions. For
                // example, recurEveryDays 7 with recurCount 3 gives starts on day 0, 7 and 14.
                occurrence.Start = Start.AddDays(n * RecurEveryDays);
                occurrence.End = End.AddDays(n * RecurEveryDays);
                yield return occurrence;
            }
        }
    }

    public class TaskItem : OutlookItem
    {
        public override string MessageClass { get { return "IPM.Task"; } }
        public DateTime DueDate { get; set; }
        public DateTime StartDate { get; set; }
        public DateTime DateCompleted { get; set; }
        public int PercentComplete { get; set; }
        public OlTaskStatus Status { get; set; }
        /// <summary>
        /// Complete is read-only here and worked out from Status. In Outlook it can also be set.
        /// </summary>
        public bool Complete { get { return Status == OlTaskStatus.olTaskComplete; } }
    }

    public class NoteItem : OutlookItem
    {
        public override string MessageClass { get { return "IPM.StickyNote"; } }
    }

    public class MailItem : OutlookItem
    {
        public override string MessageClass { get { return "IPM.Note"; } }
        public DateTime ReceivedTime { get; set; }
        public string SenderName { get; set; }
    }

    /// <summary>Reads a profile's data file (format in README.md).</summary>
    static class DataFile
    {
        static readonly DateTime NoDate = new DateTime(4501, 1, 1);

        internal static List<MAPIFolder> Read(string file, NameSpace session)
        {
            var stores = new List<MAPIFolder>();
            foreach (XElement store in XDocument.Load(file).Root.Elements("store"))
            {
                string name = (string)store.Attribute("name") ?? "Personal Folders";
                string storeId = (string)store.Attribute("id") ?? Id("store", name);
                var top = new MAPIFolder { Name = name, StoreID = storeId, EntryID = Id("folder", name), DefaultItemType = OlItemType.olMailItem, Parent = session };
                ReadFolder(store, top, "\\\\" + name);
                stores.Add(top);
            }
            return stores;
        }

        static void ReadFolder(XElement element, MAPIFolder folder, string path)
        {
            int index = 0;
            foreach (XElement child in element.Elements())
            {
                if (child.Name == "folder")
                {
                    string name = (string)child.Attribute("name") ?? "Folder";
                    string subPath = path + "\\" + name;
                    var sub = new MAPIFolder
                    {
                        Name = name,
                        StoreID = folder.StoreID,
                        EntryID = (string)child.Attribute("id") ?? Id("folder", subPath),
                        DefaultItemType = Enum<OlItemType>(child, "type", OlItemType.olMailItem),
                        Parent = folder
                    };
                    ReadFolder(child, sub, subPath);
                    folder.SubFolders.Add(sub);
                    continue;
                }
                OutlookItem item = Item(child);
                if (item == null)
                    continue;
                item.EntryID = (string)child.Attribute("id") ?? Id("item", path + "#" + index);
                item.Subject = (string)child.Attribute("subject") ?? "";
                // Outlook gives bodies with CR LF line ends, whatever the data file holds.
                item.Body = Regex.Replace(child.Value, "\r?\n", "\r\n");
                item.CreationTime = Date(child, "created");
                item.LastModificationTime = Date(child, "modified");
                item.Sensitivity = Enum<OlSensitivity>(child, "sensitivity", OlSensitivity.olNormal);
                item.Importance = Enum<OlImportance>(child, "importance", OlImportance.olImportanceNormal);
                item.Categories = (string)child.Attribute("categories") ?? "";
                folder.Contents.Add(item);
                index++;
            }
        }

        static OutlookItem Item(XElement e)
        {
            switch (e.Name.LocalName)
            {
                case "appointment":
                    int? reminder = (int?)e.Attribute("reminder");
                    return new AppointmentItem
                    {
                        Location = (string)e.Attribute("location") ?? "",
                        Start = Date(e, "start"),
                        End = Date(e, "end"),
                        ReminderSet = reminder.HasValue,
                        ReminderMinutesBeforeStart = reminder ?? 15,
                        RecurEveryDays = (int?)e.Attribute("recurEveryDays") ?? 7,
                        RecurCount = (int?)e.Attribute("recurCount") ?? 1
                    };
                case "task":
                    var status = Enum<OlTaskStatus>(e, "status", OlTaskStatus.olTaskNotStarted);
                    return new TaskItem
                    {
                        DueDate = Date(e, "due"),
                        StartDate = Date(e, "startDate"),
                        DateCompleted = Date(e, "completed"),
                        Status = status,
                        PercentComplete = (int?)e.Attribute("percent") ?? (status == OlTaskStatus.olTaskComplete ? 100 : 0)
                    };
                case "note":
                    return new NoteItem();
                case "mail":
                    return new MailItem { ReceivedTime = Date(e, "received"), SenderName = (string)e.Attribute("from") ?? "" };
                default:
                    return null;
            }
        }

        static DateTime Date(XElement e, string attribute)
        {
            string text = (string)e.Attribute(attribute);
            return string.IsNullOrEmpty(text) ? NoDate : DateTime.Parse(text, CultureInfo.InvariantCulture);
        }

        static T Enum<T>(XElement e, string attribute, T fallback) where T : struct
        {
            string text = (string)e.Attribute(attribute);
            return text == null ? fallback : (T)System.Enum.Parse(typeof(T), text);
        }

        /// <summary>A fixed ID from the kind and path, so saved folder choices hold across runs.</summary>
        static string Id(string kind, string path)
        {
            using (var md5 = MD5.Create())
                return string.Concat(md5.ComputeHash(Encoding.UTF8.GetBytes(kind + ":" + path)).Select(b => b.ToString("X2")));
        }
    }
}
