// Example caller of 028's Archive: puts the files given (or this program itself) into an encrypted archive,
// then lists it and reads the first file back. Run: mono build/bin/examples/Archive/Archive/ArchiveExemple.exe ARCHIVE [FILE...]
using System;
using System.IO;
using System.Linq;
using Torlavo.ExtensionsBasiques.Archive;

namespace ArchiveExemple
{
    static class Program
    {
        static void Main(string[] args)
        {
            string zip = Path.GetFullPath(args.Length > 0 ? args[0] : "exemple.zip");
            string[] files = args.Length > 1 ? args.Skip(1).ToArray() : new[] { typeof(Program).Assembly.Location };
            foreach (string file in files)
                Archive.AddFileToEncryptedZip(zip, Path.GetFullPath(file), "Documents");
            foreach (ArchiveItemInfo item in Archive.GetArchiveItems(zip))
                Console.WriteLine("{0}  {1} octets ({2} compressés)  {3}", item.FileName, item.UncompressedSize, item.CompressedSize, item.FileModificationDateTime);
            using (Stream stream = Archive.GetFileStream(zip, "Documents/" + Path.GetFileName(files[0])))
                Console.WriteLine("Relu : {0} octets", stream.Length);
        }
    }
}
