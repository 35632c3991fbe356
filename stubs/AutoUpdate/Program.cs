// Stand-in for the maker's AutoUpdate.exe, which the main menu's Automatic Update starts. It reads
// UpdateInfo.txt from its own folder as the program writes it (line 1 the zip's URL, line 2 the
// path to download it to, line 3 the program's folder), downloads the zip, unpacks it over the
// program's folder and deletes the downloaded zip. Paths written with "\" are taken as "/" off
// Windows.
namespace AutoUpdate
{
    using System;
    using System.IO;
    using System.IO.Compression;
    using System.Net;
    using System.Reflection;

    internal static class Program
    {
        private static int Main()
        {
            try
            {
                string here = Path.GetDirectoryName(LocalPath(Assembly.GetEntryAssembly().Location));
                string[] lines = File.ReadAllLines(Path.Combine(here, "UpdateInfo.txt"));
                if (lines.Length < 3) throw new InvalidDataException("UpdateInfo.txt needs the URL, the download path and the program folder.");
                string url = lines[0].Trim();
                string zip = LocalPath(lines[1]);
                string app = LocalPath(lines[2]);

                Console.WriteLine("Downloading " + url);
                using (var client = new WebClient()) client.DownloadFile(url, zip);

                Console.WriteLine("Unpacking into " + app);
                using (ZipArchive archive = ZipFile.OpenRead(zip))
                {
                    string root = Path.GetFullPath(app + Path.DirectorySeparatorChar);
                    foreach (ZipArchiveEntry entry in archive.Entries)
                    {
                        string target = Path.GetFullPath(Path.Combine(root, LocalPath(entry.FullName)));
                        if (!target.StartsWith(root, StringComparison.Ordinal)) throw new InvalidDataException("Zip entry outside the program folder: " + entry.FullName);
                        if (entry.Name == "")
                        {
                            Directory.CreateDirectory(target);
                            continue;
                        }
                        Directory.CreateDirectory(Path.GetDirectoryName(target));
                        entry.ExtractToFile(target, true);
                        Console.WriteLine("  " + entry.FullName);
                    }
                }
                File.Delete(zip);
                Console.WriteLine("Update complete.");
                return 0;
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine("Update failed: " + ex.Message);
                return 1;
            }
        }

        private static string LocalPath(string path)
        {
            path = path.Trim();
            return Path.DirectorySeparatorChar == '/' ? path.Replace('\\', '/') : path;
        }
    }
}
