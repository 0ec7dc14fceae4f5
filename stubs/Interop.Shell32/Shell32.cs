// Stand-in for the Shell32 COM interop (Windows Shell folders), holding only what GarroVo calls:
// a folder's Items and CopyHere. The copy is done with the framework: a zip file's folder gives
// up its entries, a directory its files, and existing files are overwritten, as with the
// "yes to all" option the caller passes.
using System.IO;
using System.IO.Compression;

namespace Shell32
{
    public class Shell
    {
        public Folder NameSpace(object vDir)
        {
            return new Folder(vDir.ToString());
        }
    }

    public class Folder
    {
        public Folder(string path)
        {
            Path = path;
        }

        public string Path { get; }

        public FolderItems Items()
        {
            return new FolderItems(Path);
        }

        public void CopyHere(object vItem, object vOptions)
        {
            string source = vItem is FolderItems items ? items.Path : vItem.ToString();
            Directory.CreateDirectory(Path);
            if (File.Exists(source) && string.Equals(System.IO.Path.GetExtension(source), ".zip", System.StringComparison.OrdinalIgnoreCase))
            {
                using (ZipArchive zip = ZipFile.OpenRead(source))
                {
                    foreach (ZipArchiveEntry entry in zip.Entries)
                    {
                        string target = System.IO.Path.Combine(Path, entry.FullName);
                        if (entry.FullName.EndsWith("/"))
                        {
                            Directory.CreateDirectory(target);
                            continue;
                        }
                        Directory.CreateDirectory(System.IO.Path.GetDirectoryName(target));
                        entry.ExtractToFile(target, true);
                    }
                }
            }
            else if (Directory.Exists(source))
            {
                foreach (string file in Directory.GetFiles(source, "*", SearchOption.AllDirectories))
                {
                    string target = System.IO.Path.Combine(Path, file.Substring(source.Length).TrimStart(System.IO.Path.DirectorySeparatorChar));
                    Directory.CreateDirectory(System.IO.Path.GetDirectoryName(target));
                    File.Copy(file, target, true);
                }
            }
            else
            {
                File.Copy(source, System.IO.Path.Combine(Path, System.IO.Path.GetFileName(source)), true);
            }
        }
    }

    public class FolderItems
    {
        public FolderItems(string path)
        {
            Path = path;
        }

        public string Path { get; }
    }
}
