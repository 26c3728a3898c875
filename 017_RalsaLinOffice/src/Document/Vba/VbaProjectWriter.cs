/*
 * Serializes a project's root storage to a stream through the storage-level writer.
 */
using System.IO;

namespace RalsaLin.Office.Document.Vba
{
    internal static class VbaProjectWriter
    {
        public static void Write(VbaProject vbaProject, Stream stream)
        {
            RalsaLin.Office.Vba.ProjectRootStorageWriter.Write(vbaProject.Data, stream);
        }
    }
}
