/*
 * A document element for a single symbol, holding the SymbolName given at construction, which
 * never changes afterwards.
 */
namespace External.Rendering.DocumentObjectModel
{
  using System.Diagnostics.Contracts;
  using External.Rendering.DocumentObjectModel;

  internal sealed class Character : DocumentObject
  {
    public Character(SymbolName name)
    {
      Contract.Requires(name != null);
      symbolName = name;
    }

    public SymbolName SymbolName
    {
      get { return symbolName; }
    }
    readonly SymbolName symbolName;
  }
}
