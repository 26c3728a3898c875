/*
 * Opens an embedded resource stream and can also open a single named entry inside that resource
 * when the resource is a zip archive.
 */
using System.IO;

namespace RalsaLin.Compression
{
 internal static class AssemblyExtensions
 {
  public static Stream GetManifestResourceStream(this System.Reflection.Assembly assembly, string name, string entryName)
  {
   Stream stream = assembly.GetManifestResourceStream(name);
   if (stream == null) { return null; }
   // With no entry name, the raw resource stream is returned. With one, the resource is read as a
   // zip and only that entry is returned, or null if the resource is missing.
   if (entryName == null) { return stream; }
   using (var zipReader = new External.Zip.DotNetZipReader(stream))
   {
    return zipReader.GetEntry(entryName);
   }
  }
 }
}
