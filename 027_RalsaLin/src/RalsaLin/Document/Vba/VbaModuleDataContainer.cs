// The module list of a VBA storage that the reader fills, the writer walks and the document's
// VbaModuleCollection edits.
using System;
using System.Collections;
using System.Collections.Generic;
using RalsaLin.Vba.Storages;

namespace RalsaLin.Vba
{
    /// <summary>
    /// One module of a VBA project: its data, and the code name it was read under.
    /// </summary>
    internal sealed class VbaModuleDataContainer
    {
        public VbaModuleData Data { get; set; }

        public string CodeName { get; set; }
    }

    /// <summary>
    /// The modules of a VBA storage, in the order the project lists them. Adding or removing a
    /// module also adds or removes its records in the dir, PROJECT and PROJECTwm streams, so the
    /// writer finds them in step; modules loaded by the reader go straight into
    /// <see cref="Collection"/>, their records being in those streams already.
    /// </summary>
    internal sealed class VbaModuleDataContainerCollection : IEnumerable<VbaModuleDataContainer>
    {
        private readonly VbaStorage storage;

        public VbaModuleDataContainerCollection(VbaStorage storage)
        {
            this.storage = storage;
        }

        public List<VbaModuleDataContainer> Collection { get; } = new List<VbaModuleDataContainer>();

        public int Count => Collection.Count;

        public VbaModuleDataContainer this[int index] => Collection[index];

        public VbaModuleDataContainer this[string name]
        {
            get
            {
                VbaModuleDataContainer container;
                if (!TryGet(name, out container))
                    throw new KeyNotFoundException("There is no VBA module named '" + name + "'.");
                return container;
            }
        }

        /// <summary>Finds a module by name; VBA names ignore case.</summary>
        public bool TryGet(string name, out VbaModuleDataContainer container)
        {
            container = Collection.Find(x => string.Equals(x.Data.Name, name, StringComparison.OrdinalIgnoreCase));
            return container != null;
        }

        public bool Contains(string name)
        {
            VbaModuleDataContainer container;
            return TryGet(name, out container);
        }

        /// <summary>Gives the container a new empty module of the name and type, and adds it.</summary>
        public void Add(VbaModuleDataContainer container, string name, VbaModuleType vbaModuleType)
        {
            if (container == null)
                throw new ArgumentNullException("container");
            if (string.IsNullOrEmpty(name))
                throw new ArgumentException("A VBA module needs a name.", "name");
            if (Contains(name))
                throw new ArgumentException("A VBA module named '" + name + "' already exists.", "name");

            container.Data = new VbaModuleData(name, string.Empty, vbaModuleType);
            if (container.CodeName == null)
                container.CodeName = name;

            storage.Dir.ModulesRecord.Modules.Add(container.Data.ModuleRecord);
            ProjectRootStorage root = storage.Parent;
            if (root != null)
            {
                root.Project.Modules.Add(container.Data.ProjectModule);
                root.Project.ProjectWorkspace.Add(container.Data.ProjectWindowRecord);
                root.ProjectWm.NameMaps.Add(container.Data.NameMap);
            }

            Collection.Add(container);
        }

        public void Remove(string name)
        {
            VbaModuleDataContainer container;
            if (TryGet(name, out container))
                RemoveAt(Collection.IndexOf(container));
        }

        public void RemoveAt(int index)
        {
            VbaModuleDataContainer container = Collection[index];
            Collection.RemoveAt(index);

            VbaModuleData data = container.Data;
            storage.Dir.ModulesRecord.Modules.Remove(data.ModuleRecord);
            ProjectRootStorage root = storage.Parent;
            if (root != null)
            {
                root.Project.Modules.Remove(data.ProjectModule);
                root.Project.ProjectWorkspace.Remove(data.ProjectWindowRecord);
                root.ProjectWm.NameMaps.Remove(data.NameMap);
            }
        }

        public void Clear()
        {
            for (int i = Collection.Count - 1; i >= 0; i--)
                RemoveAt(i);
        }

        public IEnumerator<VbaModuleDataContainer> GetEnumerator()
        {
            return Collection.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }
}
