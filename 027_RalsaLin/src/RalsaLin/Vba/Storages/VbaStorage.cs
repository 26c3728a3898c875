using RalsaLin.Vba.Streams;

namespace RalsaLin.Vba.Storages
{
    /// <summary>
    /// The Modules collection is built with a reference back to this storage.
    /// </summary>
    internal class VbaStorage
    {
        public ProjectRootStorage Parent { get; set; }

        public DirStream Dir { get; }

        public VbaModuleDataContainerCollection Modules { get; set; }

        internal VbaStorage(DirStream dirStream)
        {
            Dir = dirStream;
            Modules = new VbaModuleDataContainerCollection(this);
        }

        internal VbaStorage(ProjectRootStorage parent, DirStream dirStream) : this(dirStream)
        {
            Parent = parent;
        }
    }
}
