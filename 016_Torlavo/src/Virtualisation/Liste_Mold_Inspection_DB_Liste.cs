/*
 * Holds mold-inspection text lists as static state shared by the whole program: five static
 * keyword strings and two static lists of C_Generique_Class_Texte. A creation method and two
 * keyword-based helpers sit beside them, and both helpers return null.
 */
using System.Collections.Generic;
using System.Data.SQLite;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.Fonctions_Dev.Emissions;
namespace Torlavo.Virtualisation;
public class Liste_Mold_Inspection_DB_Liste
{
    private static List<C_Generique_Class_Texte> _Mold_Inspection_DB_Liste;
    public static string keyWordIntro;
    public static string keyWordScope;
    public static string keyWordCommentaires;
    public static string keyWordConclusion;
    public static string keyWordRecommandation;
    public static void Creer_Liste_Mold_Inspection_DB_Liste()
    {
    }
    public static List<C_Generique_Class_Texte> Mold_Inspection_DB_Liste_Complete { get; set; }
    public static List<C_Generique_Class_Texte> Mold_Inspection_DB_Liste_Complete_SansCreation { get; set; }
    /// <summary>
    /// Returns null for every keyword, so a caller must check the result before iterating over it.
    /// </summary>
    public static List<string> Mold_Inspection_DB_Liste_liste(string keyWord)
    {
        return null;
    }
    public static List<C_Generique_Class_Texte> Mold_Inspection_DB_Liste_Add(string keyWord, List<string> _list)
    {
        return null;
    }
}
