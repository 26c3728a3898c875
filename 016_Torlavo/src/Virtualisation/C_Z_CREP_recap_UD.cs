/*
 * Row of three text cells and a sort key, with a static helper that reorders a list of rows by
 * that key; every value stays a string, with no conversion.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation;

public class C_Z_CREP_recap_UD
{
    private string _id_classement_champs;
    private string _Classe;
    private string _Nombre;
    private string _Pourcentage;

    public string id_classement_champs
    {
        get
        {
            return  _id_classement_champs;
        }
        set
        {
             _id_classement_champs = value;
        }
    }

    public string Classe
    {
        get
        {
            return  _Classe;
        }
        set
        {
             _Classe = value;
        }
    }

    public string Nombre
    {
        get
        {
            return  _Nombre;
        }
        set
        {
             _Nombre = value;
        }
    }

    public string Pourcentage
    {
        get
        {
            return  _Pourcentage;
        }
        set
        {
             _Pourcentage = value;
        }
    }

    /// <summary>
    /// Assigns a new sorted list back through ref, leaving the original list object unchanged. Keys
    /// compare as text, so "10" precedes "9", null keys sort first, and equal keys keep their input
    /// order.
    /// </summary>
    public static void Trier_id_classement_champs(ref List<C_Z_CREP_recap_UD> _liste)
    {
        _liste = _liste
            .OrderBy(a => (a.id_classement_champs))
            .ToList();
    }

    public C_Z_CREP_recap_UD()
    {
    }

    /// <summary>
    /// Leaves id_classement_champs null, so rows built this way sort ahead of every keyed row.
    /// </summary>
    public C_Z_CREP_recap_UD(string __Classe, string __Nombre, string __Pourcentage)
    {
        _Classe = __Classe;
        _Nombre = __Nombre;
        _Pourcentage = __Pourcentage;
    }
}
