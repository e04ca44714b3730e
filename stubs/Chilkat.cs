// Stand-in for Chilkat.Zip, a commercial zip component: it writes real zip files with
// System.IO.Compression. UnlockComponent is the component's licence check and stays in force:
// this stand-in accepts no unlock code.
using System;
using System.IO;
using System.IO.Compression;

namespace Chilkat
{
    public class Zip
    {
        private string zipPath = "";
        private string folder = "";
        private bool recurse;

        public bool EnableEvents { get; set; }

        public string LastErrorText { get; private set; } = "";

        public bool UnlockComponent(string unlockCode)
        {
            LastErrorText = "UnlockComponent: the unlock code \"" + unlockCode + "\" is not valid; no unlock code is accepted here.";
            return false;
        }

        public bool NewZip(string zipPath)
        {
            this.zipPath = zipPath;
            folder = "";
            return true;
        }

        /// <summary>Adds the files of a folder, and with recurse those of its subfolders.</summary>
        public bool AppendFiles(string folder, bool recurse)
        {
            if (!Directory.Exists(folder))
            {
                LastErrorText = "AppendFiles: folder not found: " + folder;
                return false;
            }
            // Only the last folder is kept, so a second call replaces the first. Chilkat's
            // AppendFiles adds to the files already queued.
            this.folder = folder;
            this.recurse = recurse;
            return true;
        }

        public bool WriteZipAndClose()
        {
            try
            {
                File.Delete(zipPath);
                using (ZipArchive archive = ZipFile.Open(zipPath, ZipArchiveMode.Create))
                {
                    if (folder.Length > 0)
                    {
                        string root = Path.GetFullPath(folder).TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar;
                        foreach (string file in Directory.GetFiles(folder, "*", recurse ? SearchOption.AllDirectories : SearchOption.TopDirectoryOnly))
                        {
                            string name = Path.GetFullPath(file).Substring(root.Length).Replace(Path.DirectorySeparatorChar, '/');
                            archive.CreateEntryFromFile(file, name);
                        }
                    }
                }
                return true;
            }
            catch (Exception ex)
            {
                LastErrorText = "WriteZipAndClose: " + ex.Message;
                return false;
            }
        }
    }
}
