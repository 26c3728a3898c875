/*
 * Describes one DataGridView column as plain values: an index, a name, a width, a width
 * percentage, an auto-size mode and a visibility flag. All of them can be set with no checks.
 */
using System.Windows.Forms;
using System.Runtime.CompilerServices;

namespace Torlavo.Fonction_Communes
{
  public class C_DTGV_liste_colonnes
  {
    [MethodImpl(MethodImplOptions.NoInlining)] public C_DTGV_liste_colonnes()
    {
    }

    int _Num_Index;
    public int Num_Index
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._Num_Index; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._Num_Index = value; }
    }

    string _Nom;
    public string Nom
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._Nom; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._Nom = value; }
    }

    /// <summary>
    /// The public property is named _Width and is backed by __Width; the leading underscore is part
    /// of the public name.
    /// </summary>
    int __Width;
    public int _Width
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this.__Width; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this.__Width = value; }
    }

    double _Width_pourcentage;
    public double Width_pourcentage
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._Width_pourcentage; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._Width_pourcentage = value; }
    }

    /// <summary>
    /// Holds the enum's zero value, NotSet, until it is assigned.
    /// </summary>
    DataGridViewAutoSizeColumnMode _AutoSizeMode;
    public DataGridViewAutoSizeColumnMode AutoSizeMode
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._AutoSizeMode; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._AutoSizeMode = value; }
    }

    /// <summary>
    /// Defaults to false, so a new instance describes a hidden column unless _Visible is set.
    /// </summary>
    bool __Visible;
    public bool _Visible
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this.__Visible; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this.__Visible = value; }
    }

  }
}
