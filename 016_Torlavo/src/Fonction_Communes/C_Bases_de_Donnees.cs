/*
 * Holds process-wide settings for the Access databases: a bare file name for each base, and static
 * methods that give the base passwords, a client base name, image codes and whether a client base
 * file exists. Callers reach all of it through the class name, without an instance. Because the
 * name fields are static and writable, a reassignment is seen by every later reader in the
 * process.
 */
namespace Torlavo.Fonction_Communes
{
  using System.Windows.Forms;

  public class C_Bases_de_Donnees
  {
    /// <summary>
    /// Every name field is static, so it is shared by the whole process; the names are bare file
    /// names, without a folder.
    /// </summary>
    public static string Nom_Base_Amiante = "Base_DB_Amiante.accdb";
    public static string Nom_Base_DPE_2013 = "Base_DB_DPE_2013.accdb";
    public static string Nom_Base_DPE_2020 = "Base_DB_DPE_2020.accdb";
    public static string Nom_Base_Termites = "Base_DB_Termites.accdb";
    public static string Nom_Base_General = "Base_DB_General.accdb";
    public static string Nom_Base_Plomb = "Base_DB_Plomb.accdb";
    public static string Nom_Base_Gaz = "Base_DB_Gaz.accdb";
    public static string Nom_Base_Autres = "Base_DB_Autres.accdb";
    public static string Nom_Base_DICO = "Base_DB_DICO.accdb";
    public static string Nom_Base_VILLE = "Base_DB_VILLE.accdb";
    public static string Nom_Base_Controles = "Base_DB_Controles.accdb";
    public static string Nom_Base_Hotel = "Base_DB_Hotel.accdb";
    /// <summary>
    /// Returns string.Empty whatever the state, so it names no client base.
    /// </summary>
    public static string Nom_Base_donnes_client()
    {
      return string.Empty;
    }

    /// <summary>
    /// Ignores the folder it is given and returns true for any value, null included.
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
      // Returns the same text as MDP_Bases2021, so the cloud base and the 2021 bases share one
      // password.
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

  /// <summary>
  /// Its only member returns string.Empty for any table, field or index flag passed to it.
  /// </summary>
  class C_Bases_de_Donnees_Type_par_defaut
  {
    public static string Champs_tables_Base_de_Donnee(string Nom_Table, string Nom_Champs, bool _infoIndex)
    {
      return string.Empty;
    }
  }
}
