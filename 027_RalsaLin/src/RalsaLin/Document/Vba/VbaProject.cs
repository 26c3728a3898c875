/*
 * Public handle on a VBA project root storage, exposing its module collection and its name.
 */
using System.Diagnostics;
using RalsaLin.Vba.Storages;

namespace RalsaLin.Document.Vba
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
        return Data.Project.ProjectName;
      }

      set
      {
        // The name is held in two records, Project and the Vba dir information record, and the
        // setter keeps both in step; Create relies on this setter.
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
      return new VbaProject(ProjectRootStorage.CreateEmpty()) { Name = projectName };
    }
  }
}
