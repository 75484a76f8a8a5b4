// Stand-in for the Shell32 COM library ("Microsoft Shell Controls And Automation", ProgId "Shell.Application"),
// because there is no COM on Linux and no NuGet package serves it. Only what the music list refresh calls:
// Shell.NameSpace(folder) -> Folder, Folder.ParseName(file) -> FolderItem, Folder.GetDetailsOf(item, column) with
// column 27 (length, "hh:mm:ss") and 28 (bit rate, "320kbps"), read from the file with TagLibSharp; other columns "".
// Mono's Interaction.CreateObject("Shell.Application") finds the Shell class by its ProgId attribute in the
// assemblies beside the program.
using System;
using System.IO;
using System.Runtime.InteropServices;

namespace Shell32
{
    [ProgId("Shell.Application")]
    public class Shell
    {
        /// <summary>The folder at the path, or null when it does not exist (as the shell answers).</summary>
        public Folder NameSpace(object vDir)
        {
            string path = Convert.ToString(vDir);
            return string.IsNullOrEmpty(path) || !Directory.Exists(path) ? null : new Folder(path);
        }
    }

    public class Folder
    {
        internal Folder(string path) { Path = path; }

        internal string Path { get; }

        /// <summary>The item for a file or folder name in this folder, or null when there is none.</summary>
        public FolderItem ParseName(string bName)
        {
            string full = System.IO.Path.Combine(Path, bName ?? "");
            return File.Exists(full) || Directory.Exists(full) ? new FolderItem(full) : null;
        }

        /// <summary>Column 27: length as "hh:mm:ss"; column 28: bit rate as "NNNkbps"; otherwise "".</summary>
        public string GetDetailsOf(object vItem, int iColumn)
        {
            var item = vItem as FolderItem;
            if (item == null || (iColumn != 27 && iColumn != 28) || !File.Exists(item.Path)) return "";
            TimeSpan length;
            int kbps;
            try
            {
                using (TagLib.File file = TagLib.File.Create(item.Path))
                {
                    length = file.Properties.Duration;
                    kbps = file.Properties.AudioBitrate;
                }
            }
            catch (Exception)
            {
                return "";
            }
            long bits = new FileInfo(item.Path).Length * 8;
            // Where the header leaves one out, estimate it from the file size and the other.
            if (length <= TimeSpan.Zero && kbps > 0) length = TimeSpan.FromSeconds(bits / (kbps * 1000.0));
            if (kbps <= 0 && length.TotalSeconds >= 1) kbps = (int)Math.Round(bits / length.TotalSeconds / 1000.0);
            if (iColumn == 27)
                return length <= TimeSpan.Zero ? "" :
                    string.Format("{0:00}:{1:00}:{2:00}", (int)length.TotalHours, length.Minutes, length.Seconds);
            return kbps <= 0 ? "" : kbps + "kbps";
        }
    }

    public class FolderItem
    {
        internal FolderItem(string path) { Path = path; }

        internal string Path { get; }
    }
}
