/*
 * Opens an embedded resource by name and returns null when it is absent; with an entry name, the
 * resource is read as a zip archive and that entry's stream is returned instead of the raw
 * resource.
 */
using System.IO;
using System.Reflection;
using System.Resources;

namespace RalsaLin.Office.Compression
{
    internal static class AssemblyExtensions
    {
        public static Stream GetManifestResourceStream(this Assembly assembly, string name, string entryName)
        {
            Stream resourceResult = assembly.GetManifestResourceStream(name);
            if (resourceResult == null)
            {
                return null;
            }
            if (entryName == null)
            {
                return resourceResult;
            }
            using (var zipReader = new External.Zip.DotNetZipReader(resourceResult))
            {
                return zipReader.GetEntry(entryName);
            }
        }
    }
}
