/*
 * Flat record of nineteen string cells for one appliance entry, plus a static helper that reorders
 * a list of such records by id_classement_champs. Every property is a plain pass-through to its
 * backing field, with no null guard or cross-field rule. Records start empty and are filled
 * through setters. The sort helper then swaps the caller's list for an ordered copy.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation;

public class C_Z_Gaz_Appareil
{
    /// <summary>
    /// Sort key read only by Trier_id_classement_champs; it is compared as text, never as a number.
    /// </summary>
    private string _id_classement_champs;
    private string _Localisation;
    private string _Nom_Appareil;
    private string _Marque;
    private string _Num_Serie;
    private string _Annee_construction;
    private string _Puissance;
    private string _Fonctionement;
    private string _Utilisation;
    private string _Entretient;
    private string _Entretient_conduit;
    private string _Mesure_CO;
    private string _Mesure_Tirage;
    private string _Debit_therorique;
    private string _Informations_Sup;
    private string _Resultats;
    private string _Photo;
    private string _Local_croquis;
    private string _Reference_chaudiere;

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

    public string Localisation
    {
        get
        {
            return  _Localisation;
        }
        set
        {
             _Localisation = value;
        }
    }

    public string Nom_Appareil
    {
        get
        {
            return  _Nom_Appareil;
        }
        set
        {
             _Nom_Appareil = value;
        }
    }

    public string Marque
    {
        get
        {
            return  _Marque;
        }
        set
        {
             _Marque = value;
        }
    }

    public string Num_Serie
    {
        get
        {
            return  _Num_Serie;
        }
        set
        {
             _Num_Serie = value;
        }
    }

    /// <summary>
    /// Kept as text, so an empty or non-numeric entry is accepted here. Any code that needs a
    /// number must parse it itself and handle failure.
    /// </summary>
    public string Annee_construction
    {
        get
        {
            return  _Annee_construction;
        }
        set
        {
             _Annee_construction = value;
        }
    }

    public string Puissance
    {
        get
        {
            return  _Puissance;
        }
        set
        {
             _Puissance = value;
        }
    }

    public string Fonctionement
    {
        get
        {
            return  _Fonctionement;
        }
        set
        {
             _Fonctionement = value;
        }
    }

    public string Utilisation
    {
        get
        {
            return  _Utilisation;
        }
        set
        {
             _Utilisation = value;
        }
    }

    public string Entretient
    {
        get
        {
            return  _Entretient;
        }
        set
        {
             _Entretient = value;
        }
    }

    public string Entretient_conduit
    {
        get
        {
            return  _Entretient_conduit;
        }
        set
        {
             _Entretient_conduit = value;
        }
    }

    /// <summary>
    /// Stored exactly as given, like Mesure_Tirage and Debit_therorique. No unit or numeric form is
    /// imposed, so any ordering or equality test on it works on strings.
    /// </summary>
    public string Mesure_CO
    {
        get
        {
            return  _Mesure_CO;
        }
        set
        {
             _Mesure_CO = value;
        }
    }

    public string Mesure_Tirage
    {
        get
        {
            return  _Mesure_Tirage;
        }
        set
        {
             _Mesure_Tirage = value;
        }
    }

    public string Debit_therorique
    {
        get
        {
            return  _Debit_therorique;
        }
        set
        {
             _Debit_therorique = value;
        }
    }

    public string Informations_Sup
    {
        get
        {
            return  _Informations_Sup;
        }
        set
        {
             _Informations_Sup = value;
        }
    }

    public string Resultats
    {
        get
        {
            return  _Resultats;
        }
        set
        {
             _Resultats = value;
        }
    }

    public string Photo
    {
        get
        {
            return  _Photo;
        }
        set
        {
             _Photo = value;
        }
    }

    public string Local_croquis
    {
        get
        {
            return  _Local_croquis;
        }
        set
        {
             _Local_croquis = value;
        }
    }

    public string Reference_chaudiere
    {
        get
        {
            return  _Reference_chaudiere;
        }
        set
        {
             _Reference_chaudiere = value;
        }
    }

    /// <summary>
    /// Builds a new list ordered with the default string comparer and writes it back through ref.
    /// The list the caller passed in is not reordered, so another variable still pointing at it
    /// sees the old order. Example: keys "B", null, "A" become null, "A", "B". Equal keys keep
    /// their relative order because OrderBy is stable, and a null list throws
    /// ArgumentNullException.
    /// </summary>
    public static void Trier_id_classement_champs(ref List<C_Z_Gaz_Appareil> _liste)
    {
        _liste = _liste
            .OrderBy(a => (a.id_classement_champs))
            .ToList();
    }

    /// <summary>
    /// Only constructor; all nineteen cells start null, so readers must allow for null in any field
    /// left unset.
    /// </summary>
    public C_Z_Gaz_Appareil()
    {
    }
}
