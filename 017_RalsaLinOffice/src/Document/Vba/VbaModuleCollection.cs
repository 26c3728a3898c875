using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Office.Vba;

namespace RalsaLin.Office.Document.Vba
{
    /// <summary>
    /// Every indexer, Add and enumeration returns a new VbaModule wrapper over the stored data, so
    /// use Equals rather than reference comparison.
    /// </summary>
    public sealed class VbaModuleCollection : IEnumerable<VbaModule>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal VbaModuleDataContainerCollection Collection { get; }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal DocumentModel Document { get; set; }

        public int Count
        {
            get
            {
                return Collection.Count;
            }
        }

        internal VbaModuleCollection(VbaModuleDataContainerCollection collection)
        {
            Collection = collection;
        }

        private VbaModule Add(VbaModuleDataContainer vbaModuleDataContainer, string name, VbaModuleType vbaModuleType)
        {
            Collection.Add(vbaModuleDataContainer, name, (RalsaLin.Office.Vba.VbaModuleType)vbaModuleType);
            return new VbaModule(vbaModuleDataContainer.Data);
        }

        public VbaModule this[int index]
        {
            get
            {
                return new VbaModule(Collection[index].Data);
            }
        }
        public VbaModule this[string name]
        {
            get
            {
                return new VbaModule(Collection[name].Data);
            }
        }

        /// <summary>
        /// Create a new module with the specified name. The module name will be the code name as well.
        /// </summary>
        public VbaModule Add(string name)
        {
            return
                Add(name, VbaModuleType.Procedural);
        }

        /// <summary>
        /// Create a new module with the specified name. The module name will be the code name as well.
        /// </summary>
        public VbaModule Add(string name, VbaModuleType vbaModuleType)
        {
            return
                Add(new VbaModuleDataContainer(), name, vbaModuleType);
        }

        public void Clear()
        {
            Collection.Clear();
        }

        public bool Contains(string name)
        {
            return Collection.Contains(name);
        }

        public IEnumerator<VbaModule> GetEnumerator()
        {
            return Collection
                .Select(x => new VbaModule(x.Data))
                .GetEnumerator();
        }

        /// <summary>
        /// Removes the module with the specified name.
        /// </summary>
        /// <param name="name">The name of the module to remove.</param>
        public void Remove(string name)
        {
            Collection.Remove(name);
        }

        /// <summary>
        /// Removes the specified module
        /// </summary>
        /// <param name="vbaModule">The module to remove.</param>
        public void Remove(VbaModule vbaModule)
        {
            Collection.Remove(vbaModule.Name);
        }

        /// <summary>
        /// Removes the module at the specified index. The index should be in the range [0, Count).
        /// </summary>
        /// <param name="index">The index of the module to remove.</param>
        public void RemoveAt(int index)
        {
            Collection.RemoveAt(index);
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        public bool TryGet(string name, out VbaModule vbaModule)
        {
            VbaModuleDataContainer vbaModuleDataContainer;
            if (!Collection.TryGet(name, out vbaModuleDataContainer))
            {
                vbaModule = null;
                return false;
            }

            vbaModule = new VbaModule(vbaModuleDataContainer.Data);

            return true;
        }
    }
}
