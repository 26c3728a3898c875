/*
 * Holds a file reference as three parts, a directory, a base name and an extension, and joins them
 * on demand into a file name or a full path.
 */
using System.Windows.Forms;
using System.Runtime.CompilerServices;

namespace Torlavo.Fonction_Communes
{
  public class C_Document
  {
    [MethodImpl(MethodImplOptions.NoInlining)] public C_Document()
    {
    }

    /// <summary>
    /// Stores the three parts as given; none of them is trimmed or checked.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)] public C_Document(string __Nom_Fichier_Sans_Ext, string __Repertoire, string __extension)
    {
      this.Nom_Fichier_Sans_Ext = __Nom_Fichier_Sans_Ext;
      this.Repertoire           = __Repertoire;
      this.Extension            = __extension;
    }


    string _Nom_Fichier_Sans_Ext;
    public string Nom_Fichier_Sans_Ext
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._Nom_Fichier_Sans_Ext; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._Nom_Fichier_Sans_Ext = value; }
    }

    string _Repertoire;
    public string Repertoire
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._Repertoire; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._Repertoire = value; }
    }

    string _Extension;
    public string Extension
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._Extension; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._Extension = value; }
    }

    /// <summary>
    /// Joins the parts by plain concatenation with no separator added, so Repertoire must end with
    /// a path separator and Extension must include its dot: 'C:\out\' + 'rapport' + '.pdf' gives
    /// 'C:\out\rapport.pdf'. A null part counts as empty.
    /// </summary>
    public string chemincomplet
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this.Repertoire + this.Nom_Fichier_Sans_Ext + this.Extension; }

    }

    /// <summary>
    /// Joins in the same way without the directory, so 'rapport' + '.pdf' gives 'rapport.pdf'.
    /// </summary>
    public string nomfichier_avec_extension
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this.Nom_Fichier_Sans_Ext + this.Extension; }
    }
  }
}
