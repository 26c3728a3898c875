/*
 * Extends C_Configuration_Var with a franchise mode, a per-workstation settings object and a
 * method that returns a fixed licence string.
 */
using Torlavo.Fonction_Communes;

using System.Windows.Forms;

using Torlavo.ExportExcelCalc;

using System.Linq.Expressions;
using System.Runtime.CompilerServices;

namespace Torlavo.Fonction_Communes
{
  public class C_Configuration : C_Configuration_Var
  {
    [MethodImpl(MethodImplOptions.NoInlining)] public C_Configuration()
    {
      // Created here so that Configuration_Poste is not null on a fresh instance, unlike
      // Mode_Franchise, which stays null until it is assigned.
      this._Configuration_Poste = new C_Configuration_Poste_Var();
    }

    C_Franchises _Mode_Franchise;
    public C_Franchises Mode_Franchise
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._Mode_Franchise; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._Mode_Franchise = value; }
    }

    C_Configuration_Poste_Var _Configuration_Poste;
    public C_Configuration_Poste_Var Configuration_Poste
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._Configuration_Poste; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._Configuration_Poste = value; }
    }

    string _TxtEntreComposant_Nature;
    string _TxtEntreComposant_Couleur;

    /// <summary>
    /// Returns the same literal on every call; nothing is read from configuration or storage.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)] public string Num_Licence_Logiciel_Protection_DEMO()
    {
      string _valeur = "<DEMO_LICENCE_NUMBER>";
      return _valeur;
    }
  }
}
