namespace Torlavo.Fonction_Communes
{
  using System.Windows.Forms;

  /// <summary>
  /// Static holder for the local database names and the passwords used to open them.
  /// </summary>
  public class C_Bases_de_Donnees
  {
    /// <summary>
    /// Every name field is static and stays null until assigned, so it is shared by the whole
    /// process.
    /// </summary>
    public static string Nom_Base_Amiante;
    public static string Nom_Base_DPE_2013;
    public static string Nom_Base_DPE_2020;
    public static string Nom_Base_Termites;
    public static string Nom_Base_General;
    public static string Nom_Base_Plomb;
    public static string Nom_Base_Gaz;
    public static string Nom_Base_Autres;
    public static string Nom_Base_DICO;
    public static string Nom_Base_VILLE;
    public static string Nom_Base_Controles;
    public static string Nom_Base_Hotel;
    public static string Nom_Base_donnes_client()
    {
      return string.Empty;
    }

    /// <summary>
    /// Returns true whatever folder is passed, so callers never take the missing-file branch.
    /// </summary>
    public static bool Fichier_Base_Client_exist(string _reperoire_acces)
    {
      return true;
    }

    public static string MDP_Bases()
    {
      return "YOUR_DB_PASSWORD";
    }

    public static string MDP_Bases2021()
    {
      return "YOUR_DB_PASSWORD_2021";
    }

    public static string MDP_Bases_TORLAVO_Cloud()
    {
      return "YOUR_DB_PASSWORD_2021";
    }
    public static string Code_images()
    {
      return string.Empty;
    }
    public static string Code_images2()
    {
      return string.Empty;
    }
  }

  class C_Bases_de_Donnees_Type_par_defaut
  {
    public static string Champs_tables_Base_de_Donnee(string Nom_Table, string Nom_Champs, bool _infoIndex)
    {
      return string.Empty;
    }
  }
}
