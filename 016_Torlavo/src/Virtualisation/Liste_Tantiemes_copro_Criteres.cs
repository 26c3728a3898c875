/*
 * Models criteria rows. C_Tantiemes_copro_Critere is one row with a long reference, a tableaux
 * string, a criterion label and up to five string values. C_Tantiemes_copro_Criteres groups such
 * rows into thirteen lists, one per category. Liste_Tantiemes_copro_Criteres keeps two static
 * instances of the group, so every caller reads and writes the same objects. A row is copied with
 * its copy constructor, which gives a new object.
 */
using System.Collections.Generic;
using Torlavo.Fonction_Communes;
using Torlavo.Fonctions_Dev.Emissions;
namespace Torlavo.Virtualisation;
/// <summary>
/// Each of the thirteen list properties is independent and stays null until something assigns it,
/// since no constructor sets them.
/// </summary>
public class C_Tantiemes_copro_Criteres
{
    private List<C_Tantiemes_copro_Critere> _nature;
    private List<C_Tantiemes_copro_Critere> _HSP;
    private List<C_Tantiemes_copro_Critere> _Etage;
    private List<C_Tantiemes_copro_Critere> _Activité;
    private List<C_Tantiemes_copro_Critere> _Eclairement;
    private List<C_Tantiemes_copro_Critere> _ECS;
    private List<C_Tantiemes_copro_Critere> _Vue;
    private List<C_Tantiemes_copro_Critere> _Chauffage;
    private List<C_Tantiemes_copro_Critere> _ENR;
    private List<C_Tantiemes_copro_Critere> _Spe1;
    private List<C_Tantiemes_copro_Critere> _Spe2;
    private List<C_Tantiemes_copro_Critere> _Spe3;
    private List<C_Tantiemes_copro_Critere> _Spe4;
    public List<C_Tantiemes_copro_Critere> nature { get; set; }
    public List<C_Tantiemes_copro_Critere> HSP { get; set; }
    public List<C_Tantiemes_copro_Critere> Etage { get; set; }
    public List<C_Tantiemes_copro_Critere> Activité { get; set; }
    public List<C_Tantiemes_copro_Critere> Eclairement { get; set; }
    public List<C_Tantiemes_copro_Critere> Vue { get; set; }
    public List<C_Tantiemes_copro_Critere> Chauffage { get; set; }
    public List<C_Tantiemes_copro_Critere> ECS { get; set; }
    public List<C_Tantiemes_copro_Critere> ENR { get; set; }
    public List<C_Tantiemes_copro_Critere> Spe1 { get; set; }
    public List<C_Tantiemes_copro_Critere> Spe2 { get; set; }
    public List<C_Tantiemes_copro_Critere> Spe3 { get; set; }
    public List<C_Tantiemes_copro_Critere> Spe4 { get; set; }
    /// <summary>
    /// Returns null for any instance, so a caller must null-check the result before use.
    /// </summary>
    public List<C_Tantiemes_copro_Critere> Tous()
    {
        return null;
    }
}
public class C_Tantiemes_copro_Critere
{
    private long _ref;
    private string _tableaux;
    private string _Criteres;
    private string _Valeur;
    private string _Valeur2;
    private string _Valeur3;
    private string _Valeur4;
    private string _Valeur5;
    public C_Tantiemes_copro_Critere()
    {
    }
    /// <summary>
    /// Copies every value from the given row into a new object. The long is copied by value and the
    /// strings share their immutable instances, so a later assignment on either row does not affect
    /// the other. A null argument throws NullReferenceException on the first read.
    /// </summary>
    public C_Tantiemes_copro_Critere(C_Tantiemes_copro_Critere __C_Tantiemes_copro_Critere)
    {
        @ref = __C_Tantiemes_copro_Critere.@ref;
        tableaux = __C_Tantiemes_copro_Critere.tableaux;
        Criteres = __C_Tantiemes_copro_Critere.Criteres;
        Valeur = __C_Tantiemes_copro_Critere.Valeur;
        Valeur2 = __C_Tantiemes_copro_Critere.Valeur2;
        Valeur3 = __C_Tantiemes_copro_Critere.Valeur3;
        Valeur4 = __C_Tantiemes_copro_Critere.Valeur4;
        Valeur5 = __C_Tantiemes_copro_Critere.Valeur5;
    }
    /// <summary>
    /// Stores the eight arguments in order through the public properties, with no checks for null
    /// or empty strings.
    /// </summary>
    public C_Tantiemes_copro_Critere(long __ref, string __tableaux, string __criteres, string __valeur, string __valeur2, string __valeur3, string __valeur4, string __valeur5)
    {
        @ref = __ref;
        tableaux = __tableaux;
        Criteres = __criteres;
        Valeur = __valeur;
        Valeur2 = __valeur2;
        Valeur3 = __valeur3;
        Valeur4 = __valeur4;
        Valeur5 = __valeur5;
    }
    public long @ref { get; set; }
    public string tableaux { get; set; }
    public string Criteres { get; set; }
    public string Valeur { get; set; }
    public string Valeur2 { get; set; }
    public string Valeur3 { get; set; }
    public string Valeur4 { get; set; }
    public string Valeur5 { get; set; }
}
public class Liste_Tantiemes_copro_Criteres
{
    private static C_Tantiemes_copro_Criteres _Tantiemes_copro_Criteres;
    private static C_Tantiemes_copro_Criteres _Tantiemes_copro_Criteres_SAV;
    /// <summary>
    /// These are two separate static slots. Assigning a group to one leaves the other untouched,
    /// while assigning the same instance to both makes them share every list.
    /// </summary>
    public static C_Tantiemes_copro_Criteres Tantiemes_copro_Criteres { get; set; }
    public static C_Tantiemes_copro_Criteres Tantiemes_copro_Criteres_SAV { get; set; }
    public static void Creer_Liste_Tantiemes_copro_Criteres()
    {
    }
    public static void Creer_Liste_Tantiemes_copro_Criteres_tr(string _rep_base_donnee)
    {
    }
    /// <summary>
    /// Returns null for any input, including an empty list, so callers get no copied list back.
    /// </summary>
    public static List<C_Tantiemes_copro_Critere> Cloner_elements(List<C_Tantiemes_copro_Critere> _liste)
    {
        return null;
    }
}
