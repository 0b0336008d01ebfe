// Stand-in for the music player: the command line of the maker (see PlayerMaker.cs).
//   mono iPodMaker.exe FOLDER [-name NAME] [-songs LIST.txt] [-model MODEL]
// LIST.txt is tab-separated; its first line names the columns (see PlayerMaker.ReadSongList).
using System;
using System.Collections.Generic;

namespace iPodMaker
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            string folder = null, name = "Stand-in Player", songFile = null, model = null;
            for (int i = 0; i < args.Length; i++)
            {
                string a = args[i];
                bool hasValue = i + 1 < args.Length;
                if (a == "-name" && hasValue) name = args[++i];
                else if (a == "-songs" && hasValue) songFile = args[++i];
                else if (a == "-model" && hasValue) model = args[++i];
                else if (!a.StartsWith("-") && folder == null) folder = a;
                else { folder = null; break; }
            }
            if (folder == null)
            {
                Console.Error.WriteLine("usage: iPodMaker FOLDER [-name NAME] [-songs LIST.txt] [-model MODEL]");
                return 2;
            }
            var playlists = new List<Playlist>();
            var songs = songFile == null ? new List<Song>() : PlayerMaker.ReadSongList(songFile, playlists);
            string root = PlayerMaker.Make(folder, name, songs, playlists, model);
            Console.WriteLine("{0}: player \"{1}\", {2} songs, {3} playlists", root, name, songs.Count, playlists.Count + 1);
            return 0;
        }
    }
}
