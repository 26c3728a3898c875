/*
 * Defines C_Tarif_actuels_2010 entries, each with a numeric Id, a Type, a Valeur and an
 * id_antecedant string, plus a static list of such entries reachable from anywhere in the program.
 */
using System;
using System.Collections.Generic;
using Torlavo.Fonction_Communes;
using Torlavo.Fonctions_Dev.Emissions;
namespace Torlavo.Virtualisation;
public class C_Tarif_actuels_2010 : ICloneable
{
    private long _id;
    private string _Type;
    private string _Valeur;
    private string _id_antecedant;
    public C_Tarif_actuels_2010()
    {
    }
    public C_Tarif_actuels_2010(long __id, string __Type, string __Valeur, string __id_antecedant)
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
    /// Returns null in place of a copy, so code that clones an entry through ICloneable gets no
    /// object and must handle null.
    /// </summary>
    public object Clone()
    {
        return null;
    }
}
public class Liste_Tarif_actuels_2010
{
    private static List<C_Tarif_actuels_2010> _Tarif_actuels_2010;
    public static List<C_Tarif_actuels_2010> Tarif_actuels_2010 { get; set; }
    public static void Creer_Liste_Tarif_actuels_2010()
    {
    }
}
