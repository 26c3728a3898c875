/*
 * Writes a VBA project's root storage to a stream through the storage writer.
 */
using System.IO;
using RalsaLin.Vba;
using RalsaLin.Vba.Storages;

namespace RalsaLin.Document.Vba
{
  internal static class VbaProjectWriter
  {
    public static void Write(VbaProject vbaProject, Stream stream)
    {
      ProjectRootStorageWriter.Write(vbaProject.Data, stream);
    }
  }
}
