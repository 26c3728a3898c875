/*
 * Public list of VBA modules over an internal container collection: every add, remove, lookup and
 * count goes to that collection, and each read hands back a new VbaModule wrapper around the
 * stored module data.
 */
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Vba;

namespace RalsaLin.Document.Vba
{
  public sealed class VbaModuleCollection : IEnumerable<VbaModule>
  {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal VbaModuleDataContainerCollection Collection { get; }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal DocumentModel Document { get; set; }

    public int Count => Collection.Count;

    internal VbaModuleCollection(VbaModuleDataContainerCollection collection)
    {
      Collection = collection;
    }

    public VbaModule Add(string name)
    {
      // Defaults to the procedural module type.
      return Add(name, VbaModuleType.Procedural);
    }

    public VbaModule Add(string name, VbaModuleType vbaModuleType)
    {
      var container = new VbaModuleDataContainer();
      return Add(container, name, vbaModuleType);
    }

    private VbaModule Add(VbaModuleDataContainer vbaModuleDataContainer, string name, VbaModuleType vbaModuleType)
    {
      Collection.Add(vbaModuleDataContainer, name, (RalsaLin.Vba.VbaModuleType)vbaModuleType);
      // The returned wrapper shares the container's data, so renaming it or setting its code
      // changes the stored module.
      return new VbaModule(vbaModuleDataContainer.Data);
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
      // Each enumeration, like each indexer access, builds fresh wrappers, so callers should
      // compare modules with Equals rather than by reference.
      return Collection.Select(x => new VbaModule(x.Data)).GetEnumerator();
    }

    public void Remove(string name)
    {
      Collection.Remove(name);
    }

    public void Remove(VbaModule vbaModule)
    {
      // Removes by the module's current name, so the entry removed is whichever module the
      // collection holds under that name.
      Collection.Remove(vbaModule.Name);
    }

    public void RemoveAt(int index)
    {
      Collection.RemoveAt(index);
    }

    public bool TryGet(string name, out VbaModule vbaModule)
    {
      VbaModuleDataContainer container;
      if (Collection.TryGet(name, out container))
      {
        vbaModule = new VbaModule(container.Data);
        return true;
      }

      vbaModule = null;
      return false;
    }

    public VbaModule this[int index] => new VbaModule(Collection[index].Data);

    public VbaModule this[string name] => new VbaModule(Collection[name].Data);

    IEnumerator IEnumerable.GetEnumerator()
    {
      return GetEnumerator();
    }
  }
}
