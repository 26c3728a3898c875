/*
 * Gathers file extension constants, each a lowercase string with its leading dot, and two checks
 * that a name ends with one of them. The checks compare the end of the string by exact,
 * case-sensitive equality, and the name must be strictly longer than the extension.
 */
using System;
using System.Windows.Forms;


using System.Data.OleDb;
using System.Data.SQLite;

using System.Runtime.CompilerServices;

namespace Torlavo.Fonction_Communes
{
  public class C_Extension
  {
    [MethodImpl(MethodImplOptions.NoInlining)] public C_Extension()
    {
    }

    /// <summary>
    /// True only when the name has more than 4 characters and its last 4 are '.jpg': 'a.jpg' gives
    /// true, while '.jpg' alone and 'a.JPG' give false. A null argument throws
    /// NullReferenceException at the Length check.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)] public static bool Tester_si_fichier_photo(String _chemin_ou_nom_fichier)
    { 
      bool _valeur = false;
      if (_chemin_ou_nom_fichier.Length > C_Extension.Type_Fichier_Images().Length)
      {
        int    _pos     = (_chemin_ou_nom_fichier.Length) - C_Extension.Type_Fichier_Images().Length;
        string _Nom_Ext = _chemin_ou_nom_fichier.Substring(_pos , C_Extension.Type_Fichier_Images().Length);

        if (_Nom_Ext == C_Extension.Type_Fichier_Images())
          _valeur = true;
      }

      return _valeur;
    }

    /// <summary>
    /// Same test with the 8-character suffix '.pdf.jpg': 'x.pdf.jpg' gives true and 'x.jpg' gives
    /// false.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)] public static bool Tester_si_fichier_iamges_et_pdf(String _chemin_ou_nom_fichier)
    { 
      bool _valeur = false;
      if (_chemin_ou_nom_fichier.Length > C_Extension.Type_Fichier_Images_et_pdf().Length)
      {
        int    _pos     = (_chemin_ou_nom_fichier.Length) - C_Extension.Type_Fichier_Images_et_pdf().Length;
        string _Nom_Ext = _chemin_ou_nom_fichier.Substring(_pos , C_Extension.Type_Fichier_Images_et_pdf().Length);

        if (_Nom_Ext == C_Extension.Type_Fichier_Images_et_pdf())
          _valeur = true;
      }

      return _valeur;
    }

    /// <summary>
    /// Tester_si_fichier_photo reads this value, so changing it changes which names that check
    /// accepts.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)] public static String Type_Fichier_Images()
    {
      return ".jpg";
    }

    [MethodImpl(MethodImplOptions.NoInlining)] public static String Type_Fichier_Images_et_pdf()
    {
      return ".pdf.jpg";
    }



    [MethodImpl(MethodImplOptions.NoInlining)] public static String Type_Fichier_Texte()
    {
      return ".txt";
    }

    /// <summary>
    /// Returns its argument unchanged, null included.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)] public static String Type_Fichier_XXX(string _Extension)
    {
      return _Extension;
    }

    [MethodImpl(MethodImplOptions.NoInlining)] public static String Type_Fichier_Excel()
    {
      return ".xls";
    }
    
    [MethodImpl(MethodImplOptions.NoInlining)] public static String Type_Fichier_CSV()
    {
      return ".csv";
    }

    [MethodImpl(MethodImplOptions.NoInlining)] public static String Type_Fichier_Excel_OOO()
    {
      return ".ods";
    }

    [MethodImpl(MethodImplOptions.NoInlining)] public static String Type_Fichier_Word()
    {
      return ".doc";
    }

    [MethodImpl(MethodImplOptions.NoInlining)] public static String Type_Fichier_Word_OOO()
    {
      return ".odt";
    }

    [MethodImpl(MethodImplOptions.NoInlining)] public static String Type_Dossier_terrain()
    {
      return ".dos";
    }
    [MethodImpl(MethodImplOptions.NoInlining)] public static String Type_Certificat_imression()
    {
      return ".cfr";
    }

    [MethodImpl(MethodImplOptions.NoInlining)] public static String Type_Certificat_P12()
    {
      return ".pfx";
    }

    [MethodImpl(MethodImplOptions.NoInlining)] public static String Type_Configuration()
    {
      return ".conf";
    }

    [MethodImpl(MethodImplOptions.NoInlining)] public static String Type_Fichier_Compta()
    {
      return ".cda";
    }

    [MethodImpl(MethodImplOptions.NoInlining)] public static String Type_BDD_Centrale()
    {
      return ".bdc";
    }

   }
}
