// Stand-in for the iTunes application's type library (namespace iTunesLib), which these machines
// lack. It holds only the members that 006 (iTunes Info Update), 015 (Playlist Transfer) and
// 017 (Podcasts) call. The library (tracks and playlists) lives in an XML file: the path in the
// environment variable ITUNES_LIBRARY, else <ApplicationData>/iTunes/iTunes Library.xml (on Linux
// $XDG_CONFIG_HOME/iTunes/..., else ~/.config/iTunes/...). Creating the application reads that file
// and throws "Class not valid or not registered" when it is missing; every change writes it back.
// The stand-in has no audio encoder: ConvertFile2 copies the file under the current encoder's
// extension. Nothing plays, so Stop has nothing to stop.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Xml;

namespace iTunesLib
{
    public enum ITPlaylistSearchField
    {
        /// <summary>Name, album, artist or genre holds the text.</summary>
        ITPlaylistSearchFieldDisplayedFields = 1,
        /// <summary>The name holds the text.</summary>
        ITPlaylistSearchFieldSongNames = 5
    }

    public interface IITTrack
    {
        string Name { get; }
        string Album { get; }
        string Artist { get; }
        string Genre { get; }
        /// <summary>0 to 100 (20 per star).</summary>
        int Rating { get; set; }
        int PlayedCount { get; set; }
        DateTime PlayedDate { get; set; }
        /// <summary>Removes the track from the playlist it was reached through; reached through the
        /// library (its playlist, its search or a conversion), removes it from the library.</summary>
        void Delete();
    }

    public interface IITFileOrCDTrack : IITTrack
    {
        string Location { get; }
    }

    public interface IITTrackCollection : IEnumerable
    {
        int Count { get; }
        /// <summary>1-based; Nothing outside 1..Count.</summary>
        IITTrack this[int index] { get; }
    }

    public interface IITPlaylist
    {
        string Name { get; }
        /// <summary>Tracks whose fields hold the text (case-insensitive); Nothing when none.</summary>
        IITTrackCollection Search(string searchText, ITPlaylistSearchField searchFields);
    }

    public interface IITLibraryPlaylist : IITPlaylist
    {
    }

    public interface IITUserPlaylist : IITPlaylist
    {
        bool Smart { get; }
        IITTrackCollection Tracks { get; }
        IITTrack AddTrack(ref object iTrackToAdd);
        IITOperationStatus AddFile(string filePath);
    }

    public interface IITPlaylistCollection : IEnumerable
    {
        IITPlaylist ItemByName(string name);
    }

    public interface IITSource
    {
        IITPlaylistCollection Playlists { get; }
    }

    public interface IITEncoder
    {
        string Format { get; }
    }

    public interface IITOperationStatus
    {
        bool InProgress { get; }
        IITTrackCollection Tracks { get; }
    }

    public interface iTunesConvertOperationStatus : IITOperationStatus
    {
        int progressValue { get; }
        int maxProgressValue { get; }
    }

    public class iTunesApp
    {
        readonly Library library;

        public iTunesApp()
        {
            // Creating the real iTunes COM object starts the iTunes application, and the object
            // talks to that running program; here no program runs, and the object works only on
            // the XML library file.
            library = new Library(Library.FilePath());
        }

        public IITSource LibrarySource { get { return new Source(library); } }

        public IITLibraryPlaylist LibraryPlaylist { get { return new LibraryList(library); } }

        public IITPlaylist CreatePlaylist(string playlistName)
        {
            var data = new PlaylistData { Name = playlistName };
            library.Playlists.Add(data);
            library.Save();
            return new UserList(library, data);
        }

        public IEnumerable Encoders
        {
            get
            {
                // This stub offers only AAC, MP3 and WAV encoders, whereas real iTunes also lists
                // others such as AIFF and Apple Lossless.
                foreach (string format in Library.EncoderFormats.Keys) yield return new Encoder(format);
            }
        }

        public IITEncoder CurrentEncoder
        {
            get { return new Encoder(library.EncoderFormat); }
            set
            {
                library.EncoderFormat = value.Format;
                library.Save();
            }
        }

        /// <summary>Copies the file beside itself under the current encoder's extension and adds
        /// the copy to the library, with the tags of the source track (or of the file).</summary>
        public iTunesConvertOperationStatus ConvertFile2(string filePath)
        {
            filePath = Library.Native(filePath);
            // Real iTunes encodes the audio into the current format in the background and files
            // the result in its own media folder. This stub copies the bytes unchanged, so the new
            // file's contents match its extension only when the source was already in that format.
            // For example, converting song.mp3 with AAC selected gives song.m4a holding MP3 data,
            // or song 1.m4a when song.m4a already exists.
            TrackData source = library.TrackAt(filePath) ?? Tags.Read(filePath);
            string folder = Path.GetDirectoryName(Path.GetFullPath(filePath));
            string stem = Path.GetFileNameWithoutExtension(filePath);
            string extension = Library.EncoderFormats[library.EncoderFormat];
            string target = Path.Combine(folder, stem + extension);
            for (int n = 1; File.Exists(target); n++) target = Path.Combine(folder, stem + " " + n + extension);
            File.Copy(filePath, target);
            TrackData copy = library.AddTrack(source.Name, source.Artist, source.Album, source.Genre, target);
            library.Save();
            long length = Math.Max(1, new FileInfo(target).Length);
            int max = (int)Math.Min(length, int.MaxValue);
            // Real iTunes returns while the conversion is still running and raises the progress
            // value as it goes. Here the work is already done, so both progress values equal the
            // copy's byte length, at least 1 and capped at int.MaxValue.
            return new Status(max, new Tracks(library, null, new List<TrackData> { copy }));
        }

        public void Stop()
        {
        }
    }

    public class iTunesAppClass : iTunesApp
    {
    }

    class TrackData
    {
        public int Id;
        public string Name = "", Artist = "", Album = "", Genre = "", Location = "";
        public int Rating, PlayedCount;
        public DateTime PlayedDate = DateTime.MinValue;
    }

    class PlaylistData
    {
        public string Name = "";
        public bool Smart;
        public List<int> TrackIds = new List<int>();
    }

    /// <summary>The library file: read once per application object, written after each change.</summary>
    class Library
    {
        public static readonly Dictionary<string, string> EncoderFormats = new Dictionary<string, string>
        {
            { "AAC", ".m4a" }, { "MP3", ".mp3" }, { "WAV", ".wav" }
        };

        readonly string file;
        public string Name = "Library";
        public string EncoderFormat = "AAC";
        public readonly List<TrackData> Tracks = new List<TrackData>();
        public readonly List<PlaylistData> Playlists = new List<PlaylistData>();

        public static string FilePath()
        {
            string path = Environment.GetEnvironmentVariable("ITUNES_LIBRARY");
            if (!string.IsNullOrEmpty(path)) return path;
            return Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "iTunes"), "iTunes Library.xml");
        }

        public Library(string file)
        {
            this.file = file;
            if (!File.Exists(file))
                throw new COMException("Class not valid or not registered: there is no iTunes library at " + file, unchecked((int)0x80040154));
            var doc = new XmlDocument();
            doc.Load(file);
            XmlElement root = doc.DocumentElement;
            if (root.HasAttribute("name")) Name = root.GetAttribute("name");
            if (EncoderFormats.ContainsKey(root.GetAttribute("encoder"))) EncoderFormat = root.GetAttribute("encoder");
            foreach (XmlElement e in root.SelectNodes("track"))
            {
                var t = new TrackData
                {
                    Id = int.Parse(e.GetAttribute("id"), CultureInfo.InvariantCulture),
                    Name = e.GetAttribute("name"),
                    Artist = e.GetAttribute("artist"),
                    Album = e.GetAttribute("album"),
                    Genre = e.GetAttribute("genre"),
                    Location = e.GetAttribute("location")
                };
                if (e.HasAttribute("rating")) t.Rating = int.Parse(e.GetAttribute("rating"), CultureInfo.InvariantCulture);
                if (e.HasAttribute("playedcount")) t.PlayedCount = int.Parse(e.GetAttribute("playedcount"), CultureInfo.InvariantCulture);
                if (e.HasAttribute("playeddate")) t.PlayedDate = DateTime.Parse(e.GetAttribute("playeddate"), CultureInfo.InvariantCulture);
                Tracks.Add(t);
            }
            foreach (XmlElement e in root.SelectNodes("playlist"))
            {
                var p = new PlaylistData { Name = e.GetAttribute("name"), Smart = e.GetAttribute("smart") == "true" };
                foreach (XmlElement item in e.SelectNodes("item"))
                {
                    int id = int.Parse(item.GetAttribute("track"), CultureInfo.InvariantCulture);
                    if (Track(id) != null) p.TrackIds.Add(id);
                }
                Playlists.Add(p);
            }
        }

        public void Save()
        {
            var doc = new XmlDocument();
            XmlElement root = doc.CreateElement("library");
            doc.AppendChild(root);
            root.SetAttribute("name", Name);
            root.SetAttribute("encoder", EncoderFormat);
            foreach (TrackData t in Tracks)
            {
                XmlElement e = doc.CreateElement("track");
                e.SetAttribute("id", t.Id.ToString(CultureInfo.InvariantCulture));
                e.SetAttribute("name", t.Name);
                e.SetAttribute("artist", t.Artist);
                e.SetAttribute("album", t.Album);
                e.SetAttribute("genre", t.Genre);
                e.SetAttribute("rating", t.Rating.ToString(CultureInfo.InvariantCulture));
                e.SetAttribute("playedcount", t.PlayedCount.ToString(CultureInfo.InvariantCulture));
                if (t.PlayedDate != DateTime.MinValue) e.SetAttribute("playeddate", t.PlayedDate.ToString("s", CultureInfo.InvariantCulture));
                e.SetAttribute("location", t.Location);
                root.AppendChild(e);
            }
            foreach (PlaylistData p in Playlists)
            {
                XmlElement e = doc.CreateElement("playlist");
                e.SetAttribute("name", p.Name);
                if (p.Smart) e.SetAttribute("smart", "true");
                foreach (int id in p.TrackIds)
                {
                    XmlElement item = doc.CreateElement("item");
                    item.SetAttribute("track", id.ToString(CultureInfo.InvariantCulture));
                    e.AppendChild(item);
                }
                root.AppendChild(e);
            }
            doc.Save(file);
        }

        public TrackData Track(int id)
        {
            return Tracks.Find(t => t.Id == id);
        }

        /// <summary>The path with this system's separators: callers write Windows paths.</summary>
        public static string Native(string path)
        {
            return Path.GetFullPath(path.Replace('\\', Path.DirectorySeparatorChar));
        }

        public TrackData TrackAt(string location)
        {
            string full = Native(location);
            return Tracks.Find(t => t.Location.Length > 0 && Native(t.Location) == full);
        }

        public TrackData AddTrack(string name, string artist, string album, string genre, string location)
        {
            int id = 1;
            foreach (TrackData t in Tracks) id = Math.Max(id, t.Id + 1);
            var track = new TrackData { Id = id, Name = name, Artist = artist, Album = album, Genre = genre, Location = location };
            Tracks.Add(track);
            return track;
        }

        public void RemoveTrack(TrackData track)
        {
            Tracks.Remove(track);
            foreach (PlaylistData p in Playlists) p.TrackIds.RemoveAll(id => id == track.Id);
        }
    }

    /// <summary>Reads title, artist, album and genre from a file's ID3v2 or ID3v1 tag; the title
    /// falls back to the file name.</summary>
    static class Tags
    {
        public static TrackData Read(string filePath)
        {
            byte[] data = File.ReadAllBytes(filePath);
            var t = new TrackData { Name = Path.GetFileNameWithoutExtension(filePath), Location = filePath };
            if (data.Length >= 10 && data[0] == 'I' && data[1] == 'D' && data[2] == '3')
            {
                int version = data[3];
                int end = Math.Min(data.Length, 10 + Synchsafe(data, 6));
                int pos = 10;
                while (pos + 10 <= end && data[pos] != 0)
                {
                    string id = Encoding.ASCII.GetString(data, pos, 4);
                    int size = version >= 4 ? Synchsafe(data, pos + 4) : (data[pos + 4] << 24) | (data[pos + 5] << 16) | (data[pos + 6] << 8) | data[pos + 7];
                    if (size <= 0 || pos + 10 + size > end) break;
                    string text = Text(data, pos + 10, size);
                    if (id == "TIT2" && text.Length > 0) t.Name = text;
                    else if (id == "TPE1") t.Artist = text;
                    else if (id == "TALB") t.Album = text;
                    else if (id == "TCON") t.Genre = text;
                    pos += 10 + size;
                }
            }
            else if (data.Length >= 128 && data[data.Length - 128] == 'T' && data[data.Length - 127] == 'A' && data[data.Length - 126] == 'G')
            {
                Encoding latin = Encoding.GetEncoding("iso-8859-1");
                Func<int, string> field = offset => latin.GetString(data, data.Length - 128 + offset, 30).TrimEnd('\0', ' ');
                if (field(3).Length > 0) t.Name = field(3);
                t.Artist = field(33);
                t.Album = field(63);
            }
            return t;
        }

        static int Synchsafe(byte[] data, int at)
        {
            return (data[at] << 21) | (data[at + 1] << 14) | (data[at + 2] << 7) | data[at + 3];
        }

        static string Text(byte[] data, int at, int size)
        {
            Encoding encoding;
            switch (data[at])
            {
                case 1: encoding = Encoding.Unicode; break;
                case 2: encoding = Encoding.BigEndianUnicode; break;
                case 3: encoding = Encoding.UTF8; break;
                default: encoding = Encoding.GetEncoding("iso-8859-1"); break;
            }
            string text = encoding.GetString(data, at + 1, size - 1);
            return text.TrimStart('\uFEFF', '\uFFFE').TrimEnd('\0');
        }
    }

    /// <summary>A library track as reached through a playlist (Owner) or through the library (Owner null).</summary>
    class Track : IITFileOrCDTrack
    {
        readonly Library library;
        readonly PlaylistData owner;
        readonly TrackData data;

        public Track(Library library, PlaylistData owner, TrackData data)
        {
            this.library = library;
            this.owner = owner;
            this.data = data;
        }

        internal TrackData Data { get { return data; } }

        public string Name { get { return data.Name; } }
        public string Album { get { return data.Album; } }
        public string Artist { get { return data.Artist; } }
        public string Genre { get { return data.Genre; } }
        public string Location { get { return data.Location; } }

        public int Rating
        {
            get { return data.Rating; }
            set
            {
                if (value < 0 || value > 100) throw new ArgumentOutOfRangeException("Rating", value, "The rating runs from 0 to 100.");
                data.Rating = value;
                library.Save();
            }
        }

        public int PlayedCount
        {
            get { return data.PlayedCount; }
            set
            {
                if (value < 0) throw new ArgumentOutOfRangeException("PlayedCount", value, "The play count cannot be negative.");
                data.PlayedCount = value;
                library.Save();
            }
        }

        public DateTime PlayedDate
        {
            get { return data.PlayedDate; }
            set
            {
                data.PlayedDate = value;
                library.Save();
            }
        }

        public void Delete()
        {
            if (owner == null) library.RemoveTrack(data);
            else owner.TrackIds.Remove(data.Id);
            library.Save();
        }
    }

    class Tracks : IITTrackCollection
    {
        readonly List<Track> items = new List<Track>();

        public Tracks(Library library, PlaylistData owner, IEnumerable<TrackData> tracks)
        {
            foreach (TrackData t in tracks) items.Add(new Track(library, owner, t));
        }

        public int Count { get { return items.Count; } }

        public IITTrack this[int index]
        {
            get { return index >= 1 && index <= items.Count ? items[index - 1] : null; }
        }

        public IEnumerator GetEnumerator()
        {
            return items.GetEnumerator();
        }
    }

    abstract class Playlist : IITPlaylist
    {
        protected readonly Library library;

        protected Playlist(Library library)
        {
            this.library = library;
        }

        public abstract string Name { get; }
        protected abstract PlaylistData Owner { get; }
        protected abstract IEnumerable<TrackData> Contents();

        public IITTrackCollection Search(string searchText, ITPlaylistSearchField searchFields)
        {
            var hits = new List<TrackData>();
            foreach (TrackData t in Contents())
            {
                bool hit = Holds(t.Name, searchText);
                if (searchFields == ITPlaylistSearchField.ITPlaylistSearchFieldDisplayedFields)
                    hit = hit || Holds(t.Album, searchText) || Holds(t.Artist, searchText) || Holds(t.Genre, searchText);
                if (hit) hits.Add(t);
            }
            return hits.Count == 0 ? null : new Tracks(library, Owner, hits);
        }

        static bool Holds(string field, string text)
        {
            return field != null && text != null && field.IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0;
        }
    }

    class LibraryList : Playlist, IITLibraryPlaylist
    {
        public LibraryList(Library library) : base(library) { }
        public override string Name { get { return library.Name; } }
        protected override PlaylistData Owner { get { return null; } }
        protected override IEnumerable<TrackData> Contents() { return library.Tracks.ToArray(); }
    }

    class UserList : Playlist, IITUserPlaylist
    {
        readonly PlaylistData data;

        public UserList(Library library, PlaylistData data) : base(library)
        {
            this.data = data;
        }

        public override string Name { get { return data.Name; } }
        protected override PlaylistData Owner { get { return data; } }
        protected override IEnumerable<TrackData> Contents() { return data.TrackIds.ConvertAll(id => library.Track(id)); }

        public bool Smart { get { return data.Smart; } }

        public IITTrackCollection Tracks { get { return new Tracks(library, data, Contents()); } }

        /// <summary>Appends a library track (a track object of this library) to the playlist.</summary>
        public IITTrack AddTrack(ref object iTrackToAdd)
        {
            NotSmart();
            var track = iTrackToAdd as Track;
            TrackData data1 = track == null ? null : library.Track(track.Data.Id);
            if (data1 == null) throw new ArgumentException("The track is not in this iTunes library.", "iTrackToAdd");
            data.TrackIds.Add(data1.Id);
            library.Save();
            return new Track(library, data, data1);
        }

        /// <summary>Appends the file's library track to the playlist, adding the file to the library
        /// first when no track there has that location. Done when it returns.</summary>
        public IITOperationStatus AddFile(string filePath)
        {
            NotSmart();
            filePath = Library.Native(filePath);
            if (!File.Exists(filePath)) throw new FileNotFoundException("The file to add does not exist.", filePath);
            TrackData track = library.TrackAt(filePath);
            if (track == null)
            {
                TrackData tags = Tags.Read(filePath);
                track = library.AddTrack(tags.Name, tags.Artist, tags.Album, tags.Genre, filePath);
            }
            data.TrackIds.Add(track.Id);
            library.Save();
            // Real iTunes adds files in the background, so its status can still be in progress
            // when the call returns. This stub reads the tags and appends the track before
            // returning, so the status is already complete and holds exactly that one track.
            return new Status(1, new Tracks(library, data, new List<TrackData> { track }));
        }

        void NotSmart()
        {
            if (data.Smart) throw new InvalidOperationException("Tracks cannot be added to a smart playlist.");
        }
    }

    class PlaylistCollection : IITPlaylistCollection
    {
        readonly List<IITPlaylist> items = new List<IITPlaylist>();

        public PlaylistCollection(Library library)
        {
            items.Add(new LibraryList(library));
            foreach (PlaylistData p in library.Playlists) items.Add(new UserList(library, p));
        }

        public IITPlaylist ItemByName(string name)
        {
            return items.Find(p => p.Name == name);
        }

        public IEnumerator GetEnumerator()
        {
            return items.GetEnumerator();
        }
    }

    class Source : IITSource
    {
        readonly Library library;

        public Source(Library library)
        {
            this.library = library;
        }

        public IITPlaylistCollection Playlists { get { return new PlaylistCollection(library); } }
    }

    class Encoder : IITEncoder
    {
        public Encoder(string format)
        {
            Format = format;
        }

        public string Format { get; private set; }
    }

    /// <summary>The outcome of an operation the stand-in finishes before returning.</summary>
    class Status : iTunesConvertOperationStatus
    {
        readonly int max;
        readonly IITTrackCollection tracks;

        public Status(int max, IITTrackCollection tracks)
        {
            this.max = max;
            this.tracks = tracks;
        }

        /// <summary>
        /// In this stub this is always false, whereas a real iTunes operation status stays true
        /// until the work ends; a caller that polls it in a loop never waits here.
        /// </summary>
        public bool InProgress { get { return false; } }
        public IITTrackCollection Tracks { get { return tracks; } }
        public int progressValue { get { return max; } }
        public int maxProgressValue { get { return max; } }
    }
}
