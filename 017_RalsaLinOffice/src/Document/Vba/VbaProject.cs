/*
 * Presents a VBA project held in a root storage: Modules wraps the storage's module list, and the
 * project name is kept in two places inside the storage.
 */
using System.Diagnostics;
using RalsaLin.Office.Vba.Storages;

namespace RalsaLin.Office.Document.Vba
{
    public sealed class VbaProject
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal ProjectRootStorage Data { get; }

        public VbaModuleCollection Modules { get; }

        public string Name
        {
            get
            {
                return
                    Data.Project.ProjectName;
            }
            set
            {
                // Both copies are written so they stay in agreement; the getter reads only the
                // Data.Project copy. Create names an empty storage through this setter.
                Data.Project.ProjectName = value;
                Data.Vba.Dir.InformationRecord.Name.ProjectName = value;
            }
        }

        internal VbaProject(ProjectRootStorage projectRootStorage)
        {
            Data = projectRootStorage;

            Modules = new VbaModuleCollection(Data.Vba.Modules);
        }

        internal static VbaProject Create(string projectName)
        {
            return
                new VbaProject(
                    ProjectRootStorage.CreateEmpty()
                    ) { Name = projectName };
        }
    }
}
