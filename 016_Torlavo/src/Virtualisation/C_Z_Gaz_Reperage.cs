/*
 * Record of thirteen string cells, with Appareil_nom_filtre building a combined name from Appareil
 * and Index, and a static helper that orders a list by id_classement_champs. Index is the only
 * cell that changes what another member returns. The rest are plain pass-through properties with
 * no checks.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation;

public class C_Z_Gaz_Reperage
{
    private string _id_classement_champs;
    private string _Localisation;
    private string _Appareil;
    private string _Type;
    private string _Points_a_verifier;
    private string _Oui;
    private string _Non;
    private string _Neant;
    private string _Resultats;
    private string _Observation;
    private string _Danger;
    private string _Index;
    private string _Remarques;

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

    public string Appareil
    {
        get
        {
            return  _Appareil;
        }
        set
        {
             _Appareil = value;
        }
    }

    /// <summary>
    /// Returns Appareil alone when Index is null. Otherwise it returns Appareil, an underscore and
    /// Index; Appareil "Chaudiere" with Index "2" gives "Chaudiere_2". Only null counts as absent:
    /// an empty Index still adds the underscore, giving "Chaudiere_". A null Appareil with Index
    /// "2" yields "_2" because concatenation treats null as empty.
    /// </summary>
    public string Appareil_nom_filtre()
    {
        if ((_Index is null))
        {
            return _Appareil;
        }
        else
        {
            return ((_Appareil)
                + (("_" + _Index)));
        }
    }

    public string Type
    {
        get
        {
            return  _Type;
        }
        set
        {
             _Type = value;
        }
    }

    public string Points_a_verifier
    {
        get
        {
            return  _Points_a_verifier;
        }
        set
        {
             _Points_a_verifier = value;
        }
    }

    public string Oui
    {
        get
        {
            return  _Oui;
        }
        set
        {
             _Oui = value;
        }
    }

    public string Non
    {
        get
        {
            return  _Non;
        }
        set
        {
             _Non = value;
        }
    }

    public string Neant
    {
        get
        {
            return  _Neant;
        }
        set
        {
             _Neant = value;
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

    public string Observation
    {
        get
        {
            return  _Observation;
        }
        set
        {
             _Observation = value;
        }
    }

    public string Danger
    {
        get
        {
            return  _Danger;
        }
        set
        {
             _Danger = value;
        }
    }

    /// <summary>
    /// Setting this alters Appareil_nom_filtre's result. Reset it to null, not an empty string, to
    /// get the bare Appareil back.
    /// </summary>
    public string Index
    {
        get
        {
            return  _Index;
        }
        set
        {
             _Index = value;
        }
    }

    public string Remarques
    {
        get
        {
            return  _Remarques;
        }
        set
        {
             _Remarques = value;
        }
    }

    /// <summary>
    /// Same text ordering as the other row types. The sorted copy replaces the caller's reference,
    /// null keys sort first and equal keys keep input order.
    /// </summary>
    public static void Trier_id_classement_champs(ref List<C_Z_Gaz_Reperage> _liste)
    {
        _liste = _liste
            .OrderBy(a => (a.id_classement_champs))
            .ToList();
    }

    /// <summary>
    /// Every cell, Index included, starts null, so Appareil_nom_filtre returns Appareil unchanged
    /// until Index is set.
    /// </summary>
    public C_Z_Gaz_Reperage()
    {
    }
}
