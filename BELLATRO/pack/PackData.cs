// Packs the program's data folder into data.zip: each TABLE.json becomes the entry TABLE, files under IMG/
// keep their path; the entries are encrypted with the program's password.
// Usage: PackData <data folder> <zip file> <password>
using System.IO;
using ICSharpCode.SharpZipLib.Zip;

static class PackData
{
    static void Main(string[] args)
    {
        string source = Path.GetFullPath(args[0]);
        using (ZipOutputStream zip = new ZipOutputStream(File.Create(args[1])))
        {
            zip.Password = args[2];
            foreach (string file in Directory.GetFiles(source, "*", SearchOption.AllDirectories))
            {
                string name = file.Substring(source.Length + 1).Replace('\\', '/');
                if (name.EndsWith(".json")) name = name.Substring(0, name.Length - 5);
                zip.PutNextEntry(new ZipEntry(name));
                byte[] data = File.ReadAllBytes(file);
                zip.Write(data, 0, data.Length);
            }
        }
    }
}
