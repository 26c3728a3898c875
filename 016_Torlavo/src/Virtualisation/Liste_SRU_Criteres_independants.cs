/*
 * Pairs a reference string with a name in C_SRU_Criteres_independants, and keeps static lists of
 * these pairs in Liste_SRU_Criteres_independants for use anywhere in the program.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.Fonctions_Dev.Emissions;
namespace Torlavo.Virtualisation;
public class C_SRU_Criteres_independants
{
    private string _ref_parties;
    private string _NomParties;
    public C_SRU_Criteres_independants()
    {
    }
    /// <summary>
    /// Sets both values through the public properties, and null arguments are stored as they are.
    /// </summary>
    public C_SRU_Criteres_independants(string __ref_parties, string __NomParties)
    {
        ref_parties = __ref_parties;
        NomParties = __NomParties;
    }
    public string ref_parties { get; set; }
    public string NomParties { get; set; }
}
public class Liste_SRU_Criteres_independants
{
    private static List<C_SRU_Criteres_independants> _SRU_Criteres_independants;
    /// <summary>
    /// Returns null, as does Liste_String_DATA_Visible, so code that fills a drop-down from either
    /// one must guard against null.
    /// </summary>
    public static C_Classe_MenuDeroulant Info_Composants_BDD()
    {
        return null;
    }
    public static List<string> Liste_String_DATA_Visible()
    {
        return null;
    }
    public static void Creer_SRU_Criteres_independants()
    {
    }
    public static List<C_SRU_Criteres_independants> SRU_Criteres_independants { get; set; }
    public static List<C_SRU_Criteres_independants> SRU_Criteres_independants_SansCreation { get; set; }
}
