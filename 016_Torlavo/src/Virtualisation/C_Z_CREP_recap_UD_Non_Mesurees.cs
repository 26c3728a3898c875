/*
 * Mutable pair of two strings whose properties read and write their backing fields with no
 * conversion or checks.
 */
namespace Torlavo.Virtualisation;

public class C_Z_CREP_recap_UD_Non_Mesurees
{
    private string _Pieces;
    private string _Nb_UD;

    public string Pieces
    {
        get
        {
            return  _Pieces;
        }
        set
        {
             _Pieces = value;
        }
    }

    public string Nb_UD
    {
        get
        {
            return  _Nb_UD;
        }
        set
        {
             _Nb_UD = value;
        }
    }

    /// <summary>
    /// Chains to the two-argument constructor, so both values start as empty strings rather than
    /// null.
    /// </summary>
    public C_Z_CREP_recap_UD_Non_Mesurees() : this("", "")
    {
    }

    public C_Z_CREP_recap_UD_Non_Mesurees(string __Pieces, string __Nb_UD)
    {
        _Pieces = __Pieces;
        _Nb_UD = __Nb_UD;
    }
}
