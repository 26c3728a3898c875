/*
 * Mutable pair of an integer position and a double value; properties pass straight through to the
 * backing fields without checks.
 */
namespace Torlavo.Virtualisation;

public class C_Z_CREP_index
{
    private int _position_class;
    private double _valeur;

    public int position_class
    {
        get
        {
            return  _position_class;
        }
        set
        {
             _position_class = value;
        }
    }

    public double valeur
    {
        get
        {
            return  _valeur;
        }
        set
        {
             _valeur = value;
        }
    }

    /// <summary>
    /// Chains to the two-argument constructor, giving position 0 and value 0.0.
    /// </summary>
    public C_Z_CREP_index() : this(0, 0.0)
    {
    }

    public C_Z_CREP_index(int __position_class, double __valeur)
    {
        _position_class = __position_class;
        _valeur = __valeur;
    }
}
