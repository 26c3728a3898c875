/*
 * Wide row of thirteen string cells: Piece, a sort key, paired Nb and Poucent cells for the
 * suffixes 0 to 3 and NC, and Nb_tot. A static helper reorders a list of rows by the key. No
 * property computes or checks one cell from another, so callers must fill each paired cell and
 * Nb_tot themselves and keep them consistent.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation;

public class C_Z_CREP_recap_UD_piece
{
    private string _id_classement_champs;
    private string _Piece;
    private string _Nb0;
    private string _Poucent1;
    private string _Nb1;
    private string _Poucent2;
    private string _Nb2;
    private string _Poucent3;
    private string _Nb3;
    private string _PoucentNC;
    private string _NbNC;
    private string _Nb_tot;
    private string _Poucent0;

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

    public string Piece
    {
        get
        {
            return  _Piece;
        }
        set
        {
             _Piece = value;
        }
    }

    public string Nb0
    {
        get
        {
            return  _Nb0;
        }
        set
        {
             _Nb0 = value;
        }
    }

    public string Poucent1
    {
        get
        {
            return  _Poucent1;
        }
        set
        {
             _Poucent1 = value;
        }
    }

    public string Nb1
    {
        get
        {
            return  _Nb1;
        }
        set
        {
             _Nb1 = value;
        }
    }

    public string Poucent2
    {
        get
        {
            return  _Poucent2;
        }
        set
        {
             _Poucent2 = value;
        }
    }

    public string Nb2
    {
        get
        {
            return  _Nb2;
        }
        set
        {
             _Nb2 = value;
        }
    }

    public string Poucent3
    {
        get
        {
            return  _Poucent3;
        }
        set
        {
             _Poucent3 = value;
        }
    }

    public string Nb3
    {
        get
        {
            return  _Nb3;
        }
        set
        {
             _Nb3 = value;
        }
    }

    public string PoucentNC
    {
        get
        {
            return  _PoucentNC;
        }
        set
        {
             _PoucentNC = value;
        }
    }

    public string NbNC
    {
        get
        {
            return  _NbNC;
        }
        set
        {
             _NbNC = value;
        }
    }

    public string Nb_tot
    {
        get
        {
            return  _Nb_tot;
        }
        set
        {
             _Nb_tot = value;
        }
    }

    public string Poucent0
    {
        get
        {
            return  _Poucent0;
        }
        set
        {
             _Poucent0 = value;
        }
    }

    /// <summary>
    /// Orders with the default string comparer, so keys "1", "10", "2" keep that text order rather
    /// than numeric order. OrderBy is stable, so rows with equal keys keep their input sequence.
    /// The sorted copy replaces the caller's list reference, and a null element throws when its key
    /// is read.
    /// </summary>
    public static void Trier_id_classement_champs(ref List<C_Z_CREP_recap_UD_piece> _liste)
    {
        _liste = _liste
            .OrderBy(a => (a.id_classement_champs))
            .ToList();
    }

    /// <summary>
    /// Only constructor; every cell starts null, including the sort key, so a row given no key
    /// sorts before all keyed rows.
    /// </summary>
    public C_Z_CREP_recap_UD_piece()
    {
    }
}
