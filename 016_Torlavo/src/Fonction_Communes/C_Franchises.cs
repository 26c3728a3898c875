/*
 * Wraps a franchise name in an object. The only constructor takes the name, so an instance cannot
 * be built without passing one, though null is accepted and the setter can change the name later.
 */
using Torlavo.BDDSQLMYBASE;
using Torlavo.TableDIAGNOCOM;
using Torlavo.GestionImage;

using Torlavo.Export_Document;
using Torlavo.Export_PDF;

using System.Windows.Forms;

using Torlavo.ExportExcelCalc;

using System.Runtime.CompilerServices;

namespace Torlavo.Fonction_Communes
{
  public class C_Franchises
  {
    [MethodImpl(MethodImplOptions.NoInlining)] public C_Franchises(string __Nom_Franchise)
    {
      this.Nom_Franchise = __Nom_Franchise;
    }

    string _Nom_Franchise;
    public string Nom_Franchise
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._Nom_Franchise; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._Nom_Franchise = value; }
    }

  }
}
