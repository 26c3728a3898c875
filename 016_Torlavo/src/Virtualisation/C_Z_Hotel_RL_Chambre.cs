/*
 * Holds one record as thirty-three independent string values: ClefComposant, ref, id_chambre and
 * thirty numbered Data slots. Each public property reads and writes its own private field with no
 * conversion, check or side effect, so callers may set values in any order and read back exactly
 * what they stored. Instances share no state, and no call order is required. The parameterless
 * constructor leaves every field null until a setter runs.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.Diagnostics.CodeAnalysis;
using System.Windows.Forms;
#pragma warning disable CS0168
namespace Torlavo.Virtualisation;

/// <summary>
/// Classe C_Z_Hotel_RL_Chambre.
/// </summary>
public class C_Z_Hotel_RL_Chambre
{
    /// <summary>
    /// ClefComposant
    /// </summary>
    public string ClefComposant
    {
        // Returns the stored field directly, so an instance whose ClefComposant was never set
        // yields null rather than an empty string.
        get
        {
            return _ClefComposant;
        }
        // Stores whatever the caller passes, including null, empty or whitespace strings. Nothing
        // is trimmed, validated or compared against other instances, so two records may hold the
        // same ClefComposant.
        set
        {
            _ClefComposant = value;
        }
    }
    /// <summary>
    /// ref
    /// </summary>
    public string @ref
    {
        // The @ prefix lets the C# keyword ref serve as the property name. C# callers write
        // obj.@ref, while reflection and other languages see the plain name ref.
        get
        {
            return _ref;
        }
        // As with every setter here, assignment replaces the previous value outright. Setting ref
        // to the same text as id_chambre or any Data slot is allowed, because no property looks at
        // another.
        set
        {
            _ref = value;
        }
    }
    /// <summary>
    /// id_chambre
    /// </summary>
    public string id_chambre
    {
        // Reading id_chambre before any assignment returns null, because the backing field has no
        // initializer.
        get
        {
            return _id_chambre;
        }
        // An assigned value is kept as given, so "12" and " 12" remain distinct values.
        set
        {
            _id_chambre = value;
        }
    }
    /// <summary>
    /// Data_1
    /// </summary>
    public string Data_1
    {
        // Data_1 through Data_30 follow one identical pattern, and each slot is independent of the
        // others. Writing Data_1 = "A" and then Data_2 = "B" leaves Data_1 still "A", and reading
        // an unwritten slot such as Data_3 returns null.
        get
        {
            return _Data_1;
        }
        // No length limit applies here, so callers that need a fixed format or maximum size must
        // enforce it before assigning.
        set
        {
            _Data_1 = value;
        }
    }
    /// <summary>
    /// Data_2
    /// </summary>
    public string Data_2
    {
        get
        {
            return _Data_2;
        }
        set
        {
            _Data_2 = value;
        }
    }
    /// <summary>
    /// Data_3
    /// </summary>
    public string Data_3
    {
        get
        {
            return _Data_3;
        }
        set
        {
            _Data_3 = value;
        }
    }
    /// <summary>
    /// Data_4
    /// </summary>
    public string Data_4
    {
        get
        {
            return _Data_4;
        }
        set
        {
            _Data_4 = value;
        }
    }
    /// <summary>
    /// Data_5
    /// </summary>
    public string Data_5
    {
        get
        {
            return _Data_5;
        }
        set
        {
            _Data_5 = value;
        }
    }
    /// <summary>
    /// Data_6
    /// </summary>
    public string Data_6
    {
        get
        {
            return _Data_6;
        }
        set
        {
            _Data_6 = value;
        }
    }
    /// <summary>
    /// Data_7
    /// </summary>
    public string Data_7
    {
        get
        {
            return _Data_7;
        }
        set
        {
            _Data_7 = value;
        }
    }
    /// <summary>
    /// Data_8
    /// </summary>
    public string Data_8
    {
        get
        {
            return _Data_8;
        }
        set
        {
            _Data_8 = value;
        }
    }
    /// <summary>
    /// Data_9
    /// </summary>
    public string Data_9
    {
        get
        {
            return _Data_9;
        }
        set
        {
            _Data_9 = value;
        }
    }
    /// <summary>
    /// Data_10
    /// </summary>
    public string Data_10
    {
        get
        {
            return _Data_10;
        }
        set
        {
            _Data_10 = value;
        }
    }
    /// <summary>
    /// Data_11
    /// </summary>
    public string Data_11
    {
        get
        {
            return _Data_11;
        }
        set
        {
            _Data_11 = value;
        }
    }
    /// <summary>
    /// Data_12
    /// </summary>
    public string Data_12
    {
        get
        {
            return _Data_12;
        }
        set
        {
            _Data_12 = value;
        }
    }
    /// <summary>
    /// Data_13
    /// </summary>
    public string Data_13
    {
        get
        {
            return _Data_13;
        }
        set
        {
            _Data_13 = value;
        }
    }
    /// <summary>
    /// Data_14
    /// </summary>
    public string Data_14
    {
        get
        {
            return _Data_14;
        }
        set
        {
            _Data_14 = value;
        }
    }
    /// <summary>
    /// Data_15
    /// </summary>
    public string Data_15
    {
        get
        {
            return _Data_15;
        }
        set
        {
            _Data_15 = value;
        }
    }
    /// <summary>
    /// Data_16
    /// </summary>
    public string Data_16
    {
        get
        {
            return _Data_16;
        }
        set
        {
            _Data_16 = value;
        }
    }
    /// <summary>
    /// Data_17
    /// </summary>
    public string Data_17
    {
        get
        {
            return _Data_17;
        }
        set
        {
            _Data_17 = value;
        }
    }
    /// <summary>
    /// Data_18
    /// </summary>
    public string Data_18
    {
        get
        {
            return _Data_18;
        }
        set
        {
            _Data_18 = value;
        }
    }
    /// <summary>
    /// Data_19
    /// </summary>
    public string Data_19
    {
        get
        {
            return _Data_19;
        }
        set
        {
            _Data_19 = value;
        }
    }
    /// <summary>
    /// Data_20
    /// </summary>
    public string Data_20
    {
        get
        {
            return _Data_20;
        }
        set
        {
            _Data_20 = value;
        }
    }
    /// <summary>
    /// Data_21
    /// </summary>
    public string Data_21
    {
        get
        {
            return _Data_21;
        }
        set
        {
            _Data_21 = value;
        }
    }
    /// <summary>
    /// Data_22
    /// </summary>
    public string Data_22
    {
        get
        {
            return _Data_22;
        }
        set
        {
            _Data_22 = value;
        }
    }
    /// <summary>
    /// Data_23
    /// </summary>
    public string Data_23
    {
        get
        {
            return _Data_23;
        }
        set
        {
            _Data_23 = value;
        }
    }
    /// <summary>
    /// Data_24
    /// </summary>
    public string Data_24
    {
        get
        {
            return _Data_24;
        }
        set
        {
            _Data_24 = value;
        }
    }
    /// <summary>
    /// Data_25
    /// </summary>
    public string Data_25
    {
        get
        {
            return _Data_25;
        }
        set
        {
            _Data_25 = value;
        }
    }
    /// <summary>
    /// Data_26
    /// </summary>
    public string Data_26
    {
        get
        {
            return _Data_26;
        }
        set
        {
            _Data_26 = value;
        }
    }
    /// <summary>
    /// Data_27
    /// </summary>
    public string Data_27
    {
        get
        {
            return _Data_27;
        }
        set
        {
            _Data_27 = value;
        }
    }
    /// <summary>
    /// Data_28
    /// </summary>
    public string Data_28
    {
        get
        {
            return _Data_28;
        }
        set
        {
            _Data_28 = value;
        }
    }
    /// <summary>
    /// Data_29
    /// </summary>
    public string Data_29
    {
        get
        {
            return _Data_29;
        }
        set
        {
            _Data_29 = value;
        }
    }
    /// <summary>
    /// Data_30
    /// </summary>
    public string Data_30
    {
        // The getter returns the current reference unchanged. Because strings are immutable, a
        // caller holding the returned value cannot alter what this instance stores.
        get
        {
            return _Data_30;
        }
        // Data_30 is the last slot. Adding a thirty-first would need a new field and property
        // pair, since the class exposes no indexer or collection over the slots.
        set
        {
            _Data_30 = value;
        }
    }
    /// <summary>
    /// Default Constructor
    /// </summary>
    public C_Z_Hotel_RL_Chambre()
    {}
    /// <summary>
    /// None of the backing fields has an initializer, so each starts as null in every new instance,
    /// and the empty constructor does not change that.
    /// </summary>
    string _ClefComposant;
    string _ref;
    string _id_chambre;
    /// <summary>
    /// Fields _Data_1 to _Data_30 map one to one onto the Data_N properties, and each is read and
    /// written only through its matching accessor.
    /// </summary>
    string _Data_1;
    string _Data_2;
    string _Data_3;
    string _Data_4;
    string _Data_5;
    string _Data_6;
    string _Data_7;
    string _Data_8;
    string _Data_9;
    string _Data_10;
    string _Data_11;
    string _Data_12;
    string _Data_13;
    string _Data_14;
    string _Data_15;
    string _Data_16;
    string _Data_17;
    string _Data_18;
    string _Data_19;
    string _Data_20;
    string _Data_21;
    string _Data_22;
    string _Data_23;
    string _Data_24;
    string _Data_25;
    string _Data_26;
    string _Data_27;
    string _Data_28;
    string _Data_29;
    /// <summary>
    /// The class has no method that copies, clears or compares these fields as a group. To reset a
    /// record, every property must be assigned individually or a new instance created.
    /// </summary>
    string _Data_30;
}
#pragma warning restore CS0168
