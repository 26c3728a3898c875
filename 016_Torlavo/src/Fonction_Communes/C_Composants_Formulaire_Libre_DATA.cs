/*
 * Stores the header texts of ten tabs, numbered 1 to 10, for a form built from free components.
 * Each setter keeps the raw string as given. Each getter passes the stored value through
 * Filtre_Nom, which hands it to C_Filtre.Filtrer_Nom, so what is read back is the filtered form of
 * what was written. The filter runs again on every read and its result is not cached, so the
 * stored text never changes and a change to the filter also applies to values already set.
 */
using Torlavo.Export_Document;
using Torlavo.FireFox_PDF;
using RalsaLin.DAO;
using Torlavo.LibreOffice;
using Torlavo.SSII;
using LorbeNex;

namespace Torlavo.Fonction_Communes
{
using System.Runtime.CompilerServices;
  public class C_Composants_Formulaire_Libre_DATA
  {
    [MethodImpl(MethodImplOptions.NoInlining)] public C_Composants_Formulaire_Libre_DATA()
    {
    }

    /// <summary>
    /// Holds the unfiltered text exactly as assigned; it stays null until the setter runs.
    /// </summary>
    string _Txt_Tab1_Header_Text;
    public string Txt_Tab1_Header_Text
    {
      // Reads go through the filter, so the value returned here can differ from the value just
      // assigned to the property.
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this.Filtre_Nom(this._Txt_Tab1_Header_Text);  }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._Txt_Tab1_Header_Text = value; }
    }

    string _Txt_Tab2_Header_Text;
    public string Txt_Tab2_Header_Text
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this.Filtre_Nom(this._Txt_Tab2_Header_Text); }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._Txt_Tab2_Header_Text = value; }
    }

    string _Txt_Tab3_Header_Text;
    public string Txt_Tab3_Header_Text
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this.Filtre_Nom(this._Txt_Tab3_Header_Text); }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._Txt_Tab3_Header_Text = value; }
    }

    string _Txt_Tab4_Header_Text;
    public string Txt_Tab4_Header_Text
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this.Filtre_Nom(this._Txt_Tab4_Header_Text); }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._Txt_Tab4_Header_Text = value; }
    }

    string _Txt_Tab5_Header_Text;
    public string Txt_Tab5_Header_Text
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this.Filtre_Nom(this._Txt_Tab5_Header_Text); }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._Txt_Tab5_Header_Text = value; }
    }

    string _Txt_Tab6_Header_Text;
    public string Txt_Tab6_Header_Text
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this.Filtre_Nom(this._Txt_Tab6_Header_Text); }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._Txt_Tab6_Header_Text = value; }
    }

    string _Txt_Tab7_Header_Text;
    public string Txt_Tab7_Header_Text
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this.Filtre_Nom(this._Txt_Tab7_Header_Text); }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._Txt_Tab7_Header_Text = value; }
    }

    string _Txt_Tab8_Header_Text;
    public string Txt_Tab8_Header_Text
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this.Filtre_Nom(this._Txt_Tab8_Header_Text); }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._Txt_Tab8_Header_Text = value; }
    }

    string _Txt_Tab9_Header_Text;
    public string Txt_Tab9_Header_Text
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this.Filtre_Nom(this._Txt_Tab9_Header_Text); }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._Txt_Tab9_Header_Text = value; }
    }

    string _Txt_Tab10_Header_Text;
    public string Txt_Tab10_Header_Text
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this.Filtre_Nom(this._Txt_Tab10_Header_Text); }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._Txt_Tab10_Header_Text = value; }
    }

    /// <summary>
    /// All ten getters share this helper, so every tab header is filtered the same way. The result
    /// is whatever C_Filtre.Filtrer_Nom returns, and the helper is called even when the field was
    /// never set and still holds null.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)] private string Filtre_Nom(string _valeur)
    {
      string _val;
      _val = C_Filtre.Filtrer_Nom(_valeur);
      return _val;
    }

  }
}
