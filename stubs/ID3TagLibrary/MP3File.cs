// Stand-in for the ID3TagLibrary package (not served): MP3File reads a song's ID3 tags,
// handing the reading on to the served TagLibSharp.
using System;

namespace ID3TagLibrary
{
    public class MP3File
    {
        public MP3File(string fileName)
        {
            FileName = fileName;
            using (var file = TagLib.File.Create(fileName, TagLib.ReadStyle.None))
            {
                var tag = file.Tag;
                Title = tag.Title ?? "";
                Artist = tag.JoinedPerformers ?? "";
                Album = tag.Album ?? "";
                Comment = tag.Comment ?? "";
                Year = tag.Year == 0 ? "" : tag.Year.ToString();
                Genre = tag.JoinedGenres ?? "";
            }
        }

        public string FileName { get; }
        public string Title { get; set; }
        public string Artist { get; set; }
        public string Album { get; set; }
        public string Comment { get; set; }
        public string Year { get; set; }
        public string Genre { get; set; }
    }
}
