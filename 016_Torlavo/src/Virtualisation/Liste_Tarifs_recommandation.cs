/*
 * Defines C_Tarifs_recommandation entries, each with a numeric Id, a Type, a Valeur and an
 * id_antecedant string, plus a static list of such entries reachable from anywhere in the program.
 */
using System;
using System.Collections.Generic;
using Torlavo.Fonction_Communes;
using Torlavo.Fonctions_Dev.Emissions;
namespace Torlavo.Virtualisation;
public class C_Tarifs_recommandation : ICloneable
{
    private long _id;
    private string _Type;
    private string _Valeur;
    private string _id_antecedant;
    public C_Tarifs_recommandation()
    {
    }
    /// <summary>
    /// Assigns the four arguments through the properties without validation.
    /// </summary>
    public C_Tarifs_recommandation(long __id, string __Type, string __Valeur, string __id_antecedant)
    {
        Id = __id;
        Type = __Type;
        Valeur = __Valeur;
        id_antecedant = __id_antecedant;
    }
    public long Id { get; set; }
    public string Type { get; set; }
    public string Valeur { get; set; }
    public string id_antecedant { get; set; }
    /// <summary>
    /// Returns null for every call, so casting the result back to C_Tarifs_recommandation yields
    /// null, and code must check it before reading any property.
    /// </summary>
    public object Clone()
    {
        return null;
    }
}
public class Liste_Tarifs_recommandation
{
    private static List<C_Tarifs_recommandation> _Tarifs_recommandation;
    public static List<C_Tarifs_recommandation> Tarifs_recommandation { get; set; }
    public static void Creer_Liste_Tarifs_recommandation()
    {
    }
}
