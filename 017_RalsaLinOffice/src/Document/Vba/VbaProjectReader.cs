/*
 * Loads a VBA project from a stream and sets it as the document's VbaProject, handing the storage
 * reader a factory for module containers.
 */
using System.Diagnostics.CodeAnalysis;
using System.IO;
using RalsaLin.Office.Vba;
using RalsaLin.Office.Vba.Storages;
using RalsaLin.Office.Vba.Streams;

namespace RalsaLin.Office.Document.Vba
{
    internal static class VbaProjectReader
    {
        /// <summary>
        /// Factory passed to the storage reader: given a project-stream module entry, it returns a
        /// container seeded only with that entry's identifier as CodeName.
        /// </summary>
        private static VbaModuleDataContainer GetVbaModuleContainer(ProjectStream.ProjectModule projectModule)
        {
            return
                new VbaModuleDataContainer
                {
                    CodeName = projectModule.Identifier
                };
        }

        [SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods", MessageId = "1", Justification = "13214802 Code Analysis wrong warning.")]
        public static void Read(DocumentModel document, Stream stream)
        {
            ProjectRootStorage projectRootStorage = ProjectRootStorageReader.Read(GetVbaModuleContainer, stream);
            document.VbaProject = new VbaProject(projectRootStorage);
        }
    }
}
