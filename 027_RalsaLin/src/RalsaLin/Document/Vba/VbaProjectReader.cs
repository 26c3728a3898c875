/*
 * Loads a VBA project from a stream and attaches it to the document, replacing its VbaProject.
 */
using System.IO;
using RalsaLin.Vba;
using RalsaLin.Vba.Storages;
using RalsaLin.Vba.Streams;

namespace RalsaLin.Document.Vba
{
  internal static class VbaProjectReader
  {
    private static VbaModuleDataContainer GetVbaModuleContainer(ProjectStream.ProjectModule projectModule)
    {
      // Builds the container for each module the reader finds, filling in only its code name from
      // the module identifier.
      var vbaModuleDataContainer = new VbaModuleDataContainer
      {
        CodeName = projectModule.Identifier
      };
      return vbaModuleDataContainer;
    }

    public static void Read(DocumentModel document, Stream stream)
    {
      ProjectRootStorage vbaRoot = ProjectRootStorageReader.Read(GetVbaModuleContainer, stream);
      document.VbaProject = new VbaProject(vbaRoot);
    }
  }
}
