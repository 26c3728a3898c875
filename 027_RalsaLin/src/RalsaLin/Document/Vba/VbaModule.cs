/*
 * Public wrapper over a VbaModuleData record: Name and Code read and write straight through to the
 * wrapped data, and Type maps the internal module-type enum to the public one by cast.
 */
using System.Diagnostics;
using RalsaLin.Vba;

namespace RalsaLin.Document.Vba
{
  public sealed class VbaModule
  {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal VbaModuleData Data { get; }

    internal VbaModule(VbaModuleData data)
    {
      Data = data;
    }

    public string Name
    {
      get
      {
        return Data.Name;
      }

      set
      {
        Data.Name = value;
      }
    }

    public string Code
    {
      get
      {
        return Data.Code;
      }

      set
      {
        Data.Code = value;
      }
    }

    public VbaModuleType Type => (VbaModuleType)Data.Type;

    internal static VbaModule Create(string name, string code, VbaModuleType vbaModuleType)
    {
      return new VbaModule(new VbaModuleData(name, code, (RalsaLin.Vba.VbaModuleType)vbaModuleType));
    }

    public override bool Equals(object obj)
    {
      var vbaModule = obj as VbaModule;
      // Equality and hashing both defer to the wrapped data, so separate wrappers over equal data
      // compare equal and hash alike.
      return vbaModule != null && Data.Equals(vbaModule.Data);
    }

    public override int GetHashCode()
    {
      return Data.GetHashCode();
    }
  }
}
