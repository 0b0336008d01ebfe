// Stand-in for the music player (no player is attached to these machines). It makes a folder
// laid out like one: iPod_Control/iTunes/iTunesDB (the song database), iPod_Control/iTunes/
// DeviceInfo (the player's name), iPod_Control/Music, iPod_Control/Device, Notes, Calendars and
// Contacts. The database is written in the tagged layout that 016's iTunesDB class reads:
// mhbd > mhsd(1) > mhlt > mhit > mhod (1 title, 2 path, 3 album, 4 artist, 5 genre), then
// mhsd(2) > mhlp > mhyp (mhod 1 = name) > mhip, each mhip with its mhod 100 child (position).
// All numbers are little-endian; times are seconds since 1904-01-01.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace iPodMaker
{
    public class Song
    {
        public int Id;                  // written as the mhit index the playlists refer to; 0 = give one
        public string Title = "";
        public string Artist = "";
        public string Album = "";
        public string Genre = "";
        public string Path;             // ":iPod_Control:Music:F00:x.mp3"; null = made from the Id
        public int Year, Track, TotalTracks, Bitrate, Size, PlayCount, Disc, Discs;
        public int Rating;              // 0-100, 20 per star
        public int LengthMs;
        public DateTime LastPlayed = DateTime.MinValue;   // MinValue = never played
        public DateTime Modified = DateTime.MinValue;
    }

    public class Playlist
    {
        public string Name = "";
        public List<Song> Songs = new List<Song>();
        public Playlist() { }
        public Playlist(string name, IEnumerable<Song> songs) { Name = name; Songs.AddRange(songs); }
    }

    public static class PlayerMaker
    {
        static readonly DateTime Epoch1904 = new DateTime(1904, 1, 1);

        /// <summary>Makes the player folder under root and returns root with a trailing separator,
        /// the form the plugins take as iPodDrive. The master playlist (all songs, named after the
        /// player) is written first, then the given playlists.</summary>
        public static string Make(string root, string name, IList<Song> songs, IList<Playlist> playlists, string model = null)
        {
            string control = System.IO.Path.Combine(root, "iPod_Control");
            foreach (string dir in new[] { "iTunes", "Device", System.IO.Path.Combine("Music", "F00") })
                Directory.CreateDirectory(System.IO.Path.Combine(control, dir));
            foreach (string dir in new[] { "Notes", "Calendars", "Contacts" })
                Directory.CreateDirectory(System.IO.Path.Combine(root, dir));
            WriteDeviceInfo(root, name);
            if (model != null)
                File.WriteAllText(System.IO.Path.Combine(control, "Device", "SysInfo"), "ModelNumStr: " + model + "\n");
            WriteiTunesDB(root, name, songs ?? new List<Song>(), playlists ?? new List<Playlist>());
            return root.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) ? root : root + System.IO.Path.DirectorySeparatorChar;
        }

        /// <summary>DeviceInfo: a UInt16 character count, then the name in UTF-16, padded to 1536 bytes.</summary>
        public static void WriteDeviceInfo(string root, string name)
        {
            var data = new byte[1536];
            byte[] text = Encoding.Unicode.GetBytes(name.Length > 255 ? name.Substring(0, 255) : name);
            BitConverter.GetBytes((ushort)(text.Length / 2)).CopyTo(data, 0);
            text.CopyTo(data, 2);
            File.WriteAllBytes(System.IO.Path.Combine(root, "iPod_Control", "iTunes", "DeviceInfo"), data);
        }

        public static void WriteiTunesDB(string root, string name, IList<Song> songs, IList<Playlist> playlists)
        {
            int next = songs.Count == 0 ? 1 : Math.Max(1, songs.Max(s => s.Id) + 1);
            foreach (Song s in songs)
                if (s.Id == 0) s.Id = next++;

            var tracks = new List<byte[]>();
            foreach (Song s in songs)
                tracks.Add(Mhit(s));
            byte[] mhlt = Header("mhlt", 92);
            Put(mhlt, 8, songs.Count);

            var lists = new List<byte[]> { Mhyp(name, 1, songs) };
            foreach (Playlist p in playlists)
                lists.Add(Mhyp(p.Name, 0, p.Songs));
            byte[] mhlp = Header("mhlp", 92);
            Put(mhlp, 8, lists.Count);

            byte[] songSet = Container(Header("mhsd", 96), 1, Concat(mhlt, Concat(tracks.ToArray())));
            byte[] listSet = Container(Header("mhsd", 96), 2, Concat(mhlp, Concat(lists.ToArray())));
            byte[] mhbd = Header("mhbd", 104);
            Put(mhbd, 12, 1);
            Put(mhbd, 16, 0x19);
            Put(mhbd, 20, 2);
            byte[] db = Concat(mhbd, songSet, listSet);
            Put(db, 8, db.Length);
            File.WriteAllBytes(System.IO.Path.Combine(root, "iPod_Control", "iTunes", "iTunesDB"), db);
        }

        static byte[] Mhit(Song s)
        {
            byte[] h = Header("mhit", 156);
            var mhods = new List<byte[]> { StringMhod(1, s.Title ?? "") };
            string path = s.Path ?? string.Format(":iPod_Control:Music:F00:KR{0:D5}.mp3", s.Id);
            mhods.Add(StringMhod(2, path));
            if (!string.IsNullOrEmpty(s.Album)) mhods.Add(StringMhod(3, s.Album));
            if (!string.IsNullOrEmpty(s.Artist)) mhods.Add(StringMhod(4, s.Artist));
            if (!string.IsNullOrEmpty(s.Genre)) mhods.Add(StringMhod(5, s.Genre));
            Put(h, 12, mhods.Count);
            Put(h, 16, s.Id);
            Put(h, 20, 1);                                  // visible
            h[31] = (byte)Math.Max(0, Math.Min(100, s.Rating));
            Put(h, 32, Time(s.Modified));
            Put(h, 36, s.Size);
            Put(h, 40, s.LengthMs);
            Put(h, 44, s.Track);
            Put(h, 48, s.TotalTracks);
            Put(h, 52, s.Year);
            Put(h, 56, s.Bitrate);
            Put(h, 60, 44100 << 16);                        // sample rate
            Put(h, 80, s.PlayCount);
            Put(h, 84, s.PlayCount);
            Put(h, 88, Time(s.LastPlayed));
            Put(h, 92, s.Disc);
            Put(h, 96, s.Discs);
            Put(h, 104, Time(s.Modified));
            return Container(h, -1, Concat(mhods.ToArray()));
        }

        static byte[] Mhyp(string name, int type, IList<Song> songs)
        {
            byte[] h = Header("mhyp", 108);
            Put(h, 12, 1);
            Put(h, 16, songs.Count);
            Put(h, 20, type);
            var parts = new List<byte[]> { StringMhod(1, name ?? "") };
            int position = 0;
            foreach (Song s in songs)
            {
                byte[] ip = Header("mhip", 76);
                Put(ip, 12, 1);
                Put(ip, 24, s.Id);
                byte[] pos = Header("mhod", 24);
                Array.Resize(ref pos, 44);
                Put(pos, 8, 44);
                Put(pos, 12, 100);
                Put(pos, 24, ++position);
                parts.Add(Container(ip, -1, pos));
            }
            return Container(h, -1, Concat(parts.ToArray()));
        }

        /// <summary>A string mhod: 24-byte header, then 16 bytes (position, byte length), then UTF-16 text.</summary>
        static byte[] StringMhod(int type, string text)
        {
            byte[] data = Encoding.Unicode.GetBytes(text);
            byte[] h = Header("mhod", 24);
            Array.Resize(ref h, 40);
            Put(h, 8, 40 + data.Length);
            Put(h, 12, type);
            Put(h, 24, 1);
            Put(h, 28, data.Length);
            return Concat(h, data);
        }

        static byte[] Header(string tag, int size)
        {
            var h = new byte[size];
            Encoding.ASCII.GetBytes(tag).CopyTo(h, 0);
            Put(h, 4, size);
            return h;
        }

        /// <summary>Header plus children, with the total size at offset 8 and, unless type is -1, the type at 12.</summary>
        static byte[] Container(byte[] header, int type, byte[] children)
        {
            byte[] all = Concat(header, children);
            Put(all, 8, all.Length);
            if (type >= 0) Put(all, 12, type);
            return all;
        }

        static void Put(byte[] b, int offset, long value) => BitConverter.GetBytes((uint)value).CopyTo(b, offset);

        static long Time(DateTime t) => t <= Epoch1904 ? 0 : (long)(t - Epoch1904).TotalSeconds;

        static byte[] Concat(params byte[][] parts)
        {
            var ms = new MemoryStream();
            foreach (byte[] p in parts) ms.Write(p, 0, p.Length);
            return ms.ToArray();
        }

        /// <summary>Reads a tab-separated song list whose first line names the columns (title, artist,
        /// album, genre, year, track, bitrate, size, rating, playcount, lastplayed, playlists; any
        /// order). "playlists" holds playlist names separated by ';'; the playlists are returned in
        /// order of first mention.</summary>
        public static List<Song> ReadSongList(string file, List<Playlist> playlists)
        {
            var songs = new List<Song>();
            string[] lines = File.ReadAllLines(file);
            if (lines.Length == 0) return songs;
            string[] cols = lines[0].Split('\t').Select(c => c.Trim().ToLowerInvariant()).ToArray();
            foreach (string line in lines.Skip(1).Where(l => l.Trim().Length > 0))
            {
                string[] f = line.Split('\t');
                Func<string, string> get = c => { int i = Array.IndexOf(cols, c); return i >= 0 && i < f.Length ? f[i].Trim() : ""; };
                Func<string, int> num = c => { int v; int.TryParse(get(c), out v); return v; };
                var s = new Song
                {
                    Title = get("title"), Artist = get("artist"), Album = get("album"), Genre = get("genre"),
                    Year = num("year"), Track = num("track"), Bitrate = num("bitrate"), Size = num("size"),
                    Rating = num("rating"), PlayCount = num("playcount")
                };
                DateTime played;
                if (DateTime.TryParse(get("lastplayed"), System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, out played))
                    s.LastPlayed = played;
                songs.Add(s);
                foreach (string name in get("playlists").Split(';').Select(n => n.Trim()).Where(n => n.Length > 0))
                {
                    Playlist p = playlists.FirstOrDefault(x => x.Name == name);
                    if (p == null) playlists.Add(p = new Playlist { Name = name });
                    p.Songs.Add(s);
                }
            }
            return songs;
        }
    }
}
