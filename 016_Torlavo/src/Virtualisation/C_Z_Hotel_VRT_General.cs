/*
 * Holds a set of string values on one object: a string named resultat, a string named
 * GENERAL_hotel_liste_des_exempltions, and one hundred numbered slots. Each public property reads
 * and writes its own private field, with no logic in between. Slot1 through Slot100 pair one to
 * one with _Data_1 through _Data_100, so the number in a property name always equals the number in
 * its backing field. The constructor and every accessor carry MethodImplOptions.NoInlining, which
 * makes the JIT keep each one as a separate call rather than folding it into the caller. No member
 * touches another member's field, so values can be set and read in any order, and a value that was
 * never set reads back as null.
 */
using System.Runtime.CompilerServices;


namespace Torlavo.Virtualisation
{
/// <summary>
/// Plain mutable holder with no validation, events or locking. Readers and writers on different
/// threads share the fields without synchronisation; because .NET reference writes are atomic, a
/// reader sees either the old string or the new one, and the last write wins.
/// </summary>
public class C_Z_Hotel_VRT_General
{
    /// <summary>
    /// The constructor body is empty, so every field keeps the default null of a string field until
    /// its setter runs. NoInlining keeps the constructor a distinct call in JIT code, like every
    /// accessor below.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_Z_Hotel_VRT_General()
    {
    }

    /// <summary>
    /// Backing store for resultat; nothing in this class reads or writes it except that property's
    /// two accessors.
    /// </summary>
    private string _resultat;

    /// <summary>
    /// Backing store for GENERAL_hotel_liste_des_exempltions, reached only through that property;
    /// the spelling of the field and property names must stay identical for the pairing to read
    /// clearly.
    /// </summary>
    private string _GENERAL_hotel_liste_des_exempltions;

    /// <summary>
    /// First of one hundred numbered fields, _Data_1 to _Data_100; each is private and is reached
    /// only through the Slot property with the same number.
    /// </summary>
    private string _Data_1;

    private string _Data_2;

    private string _Data_3;

    private string _Data_4;

    private string _Data_5;

    private string _Data_6;

    private string _Data_7;

    private string _Data_8;

    private string _Data_9;

    private string _Data_10;

    private string _Data_11;

    private string _Data_12;

    private string _Data_13;

    private string _Data_14;

    private string _Data_15;

    private string _Data_16;

    private string _Data_17;

    private string _Data_18;

    private string _Data_19;

    private string _Data_20;

    private string _Data_21;

    private string _Data_22;

    private string _Data_23;

    private string _Data_24;

    private string _Data_25;

    private string _Data_26;

    private string _Data_27;

    private string _Data_28;

    private string _Data_29;

    private string _Data_30;

    private string _Data_31;

    private string _Data_32;

    private string _Data_33;

    private string _Data_34;

    private string _Data_35;

    private string _Data_36;

    private string _Data_37;

    private string _Data_38;

    private string _Data_39;

    private string _Data_40;

    private string _Data_41;

    private string _Data_42;

    private string _Data_43;

    private string _Data_44;

    private string _Data_45;

    private string _Data_46;

    private string _Data_47;

    private string _Data_48;

    private string _Data_49;

    private string _Data_50;

    private string _Data_51;

    private string _Data_52;

    private string _Data_53;

    private string _Data_54;

    private string _Data_55;

    private string _Data_56;

    private string _Data_57;

    private string _Data_58;

    private string _Data_59;

    private string _Data_60;

    private string _Data_61;

    private string _Data_62;

    private string _Data_63;

    private string _Data_64;

    private string _Data_65;

    private string _Data_66;

    private string _Data_67;

    private string _Data_68;

    private string _Data_69;

    private string _Data_70;

    private string _Data_71;

    private string _Data_72;

    private string _Data_73;

    private string _Data_74;

    private string _Data_75;

    private string _Data_76;

    private string _Data_77;

    private string _Data_78;

    private string _Data_79;

    private string _Data_80;

    private string _Data_81;

    private string _Data_82;

    private string _Data_83;

    private string _Data_84;

    private string _Data_85;

    private string _Data_86;

    private string _Data_87;

    private string _Data_88;

    private string _Data_89;

    private string _Data_90;

    private string _Data_91;

    private string _Data_92;

    private string _Data_93;

    private string _Data_94;

    private string _Data_95;

    private string _Data_96;

    private string _Data_97;

    private string _Data_98;

    private string _Data_99;

    private string _Data_100;

    /// <summary>
    /// Straight pass-through to _resultat: the getter returns whatever reference the setter last
    /// stored, or null if it never ran.
    /// </summary>
    public string resultat
    {
        // NoInlining stops the JIT from replacing a call to this getter with a direct field read,
        // so the call stays visible as its own frame.
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _resultat;
        }
        // Stores the given reference as is; null and empty strings are kept without trimming,
        // checking or conversion, and each assignment overwrites the previous value.
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _resultat = value;
        }
    }

    /// <summary>
    /// Pass-through to _GENERAL_hotel_liste_des_exempltions with the same rules as resultat: null
    /// until first set, last write wins, no checks.
    /// </summary>
    public string GENERAL_hotel_liste_des_exempltions
    {
        // Returns the stored reference unchanged; reading twice with no set in between yields the
        // same string object.
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _GENERAL_hotel_liste_des_exempltions;
        }
        // Overwrites the stored value with no comparison, so setting the same string twice has the
        // same effect as setting it once.
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _GENERAL_hotel_liste_des_exempltions = value;
        }
    }

    /// <summary>
    /// Slot1 reads and writes _Data_1 only; for example, setting Slot1 to "x" and then reading
    /// Slot2 still gives null, because each slot has its own field.
    /// </summary>
    public string Slot1
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_1;
        }
        // Assigns the reference directly, so a later read of Slot1 returns exactly the string
        // passed here, including an empty string or null.
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_1 = value;
        }
    }

    /// <summary>
    /// Slot2 maps to _Data_2; its value is independent of every other slot and of resultat.
    /// </summary>
    public string Slot2
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_2;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_2 = value;
        }
    }

    /// <summary>
    /// Slot3 maps to _Data_3 and returns null until a value is assigned.
    /// </summary>
    public string Slot3
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_3;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_3 = value;
        }
    }

    /// <summary>
    /// Slot4 maps to _Data_4; no code in this class writes it, so only this setter changes it.
    /// </summary>
    public string Slot4
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_4;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_4 = value;
        }
    }

    /// <summary>
    /// Slot5 maps to _Data_5; the number in the property name and the field name must stay equal if
    /// either is renamed.
    /// </summary>
    public string Slot5
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_5;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_5 = value;
        }
    }

    /// <summary>
    /// Slot6 maps to _Data_6; reads and writes go straight to the field with no conversion.
    /// </summary>
    public string Slot6
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_6;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_6 = value;
        }
    }

    /// <summary>
    /// Slot7 maps to _Data_7; last write wins when several callers set it.
    /// </summary>
    public string Slot7
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_7;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_7 = value;
        }
    }

    /// <summary>
    /// Slot8 maps to _Data_8 and keeps null, empty and whitespace strings exactly as given.
    /// </summary>
    public string Slot8
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_8;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_8 = value;
        }
    }

    /// <summary>
    /// Slot9 maps to _Data_9; both accessors stay real calls because of NoInlining.
    /// </summary>
    public string Slot9
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_9;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_9 = value;
        }
    }

    /// <summary>
    /// Slot10 maps to _Data_10; its value does not depend on any other slot.
    /// </summary>
    public string Slot10
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_10;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_10 = value;
        }
    }

    /// <summary>
    /// Slot11 maps to _Data_11 and reads back null before its first assignment.
    /// </summary>
    public string Slot11
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_11;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_11 = value;
        }
    }

    /// <summary>
    /// Slot12 maps to _Data_12; setting it never changes a neighbouring slot.
    /// </summary>
    public string Slot12
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_12;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_12 = value;
        }
    }

    /// <summary>
    /// Slot13 maps to _Data_13; no check is done on length or content.
    /// </summary>
    public string Slot13
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_13;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_13 = value;
        }
    }

    /// <summary>
    /// Slot14 maps to _Data_14 with the same pass-through rules as Slot1.
    /// </summary>
    public string Slot14
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_14;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_14 = value;
        }
    }

    /// <summary>
    /// Slot15 maps to _Data_15; the getter returns the same reference the setter stored.
    /// </summary>
    public string Slot15
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_15;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_15 = value;
        }
    }

    /// <summary>
    /// Slot16 maps to _Data_16; repeated sets simply overwrite.
    /// </summary>
    public string Slot16
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_16;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_16 = value;
        }
    }

    /// <summary>
    /// Slot17 maps to _Data_17 and starts as null.
    /// </summary>
    public string Slot17
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_17;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_17 = value;
        }
    }

    /// <summary>
    /// Slot18 maps to _Data_18; only this property reaches the field.
    /// </summary>
    public string Slot18
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_18;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_18 = value;
        }
    }

    /// <summary>
    /// Slot19 maps to _Data_19; no ordering with other slots is needed.
    /// </summary>
    public string Slot19
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_19;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_19 = value;
        }
    }

    /// <summary>
    /// Slot20 maps to _Data_20; its accessors are kept out of line by NoInlining.
    /// </summary>
    public string Slot20
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_20;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_20 = value;
        }
    }

    /// <summary>
    /// Slot21 maps to _Data_21 and stores whatever string is assigned, null included.
    /// </summary>
    public string Slot21
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_21;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_21 = value;
        }
    }

    /// <summary>
    /// Slot22 maps to _Data_22; reading it has no side effects.
    /// </summary>
    public string Slot22
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_22;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_22 = value;
        }
    }

    /// <summary>
    /// Slot23 maps to _Data_23; last write wins.
    /// </summary>
    public string Slot23
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_23;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_23 = value;
        }
    }

    /// <summary>
    /// Slot24 maps to _Data_24 and reads null until set.
    /// </summary>
    public string Slot24
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_24;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_24 = value;
        }
    }

    /// <summary>
    /// Slot25 maps to _Data_25; the number in its name must match its field's number.
    /// </summary>
    public string Slot25
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_25;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_25 = value;
        }
    }

    /// <summary>
    /// Slot26 maps to _Data_26; no validation happens on write.
    /// </summary>
    public string Slot26
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_26;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_26 = value;
        }
    }

    /// <summary>
    /// Slot27 maps to _Data_27, independent of every other slot.
    /// </summary>
    public string Slot27
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_27;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_27 = value;
        }
    }

    /// <summary>
    /// Slot28 maps to _Data_28; the getter returns the stored reference unchanged.
    /// </summary>
    public string Slot28
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_28;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_28 = value;
        }
    }

    /// <summary>
    /// Slot29 maps to _Data_29 and starts as null.
    /// </summary>
    public string Slot29
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_29;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_29 = value;
        }
    }

    /// <summary>
    /// Slot30 maps to _Data_30; setting it leaves Slot29 and Slot31 untouched.
    /// </summary>
    public string Slot30
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_30;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_30 = value;
        }
    }

    /// <summary>
    /// Slot31 maps to _Data_31 with the same pass-through rules.
    /// </summary>
    public string Slot31
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_31;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_31 = value;
        }
    }

    /// <summary>
    /// Slot32 maps to _Data_32; repeated sets overwrite with no comparison.
    /// </summary>
    public string Slot32
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_32;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_32 = value;
        }
    }

    /// <summary>
    /// Slot33 maps to _Data_33; empty strings are stored as given.
    /// </summary>
    public string Slot33
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_33;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_33 = value;
        }
    }

    /// <summary>
    /// Slot34 maps to _Data_34; only this property changes the field.
    /// </summary>
    public string Slot34
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_34;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_34 = value;
        }
    }

    /// <summary>
    /// Slot35 maps to _Data_35 and reads null before its first set.
    /// </summary>
    public string Slot35
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_35;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_35 = value;
        }
    }

    /// <summary>
    /// Slot36 maps to _Data_36; both accessors stay separate calls.
    /// </summary>
    public string Slot36
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_36;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_36 = value;
        }
    }

    /// <summary>
    /// Slot37 maps to _Data_37, independent of the others.
    /// </summary>
    public string Slot37
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_37;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_37 = value;
        }
    }

    /// <summary>
    /// Slot38 maps to _Data_38; last write wins.
    /// </summary>
    public string Slot38
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_38;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_38 = value;
        }
    }

    /// <summary>
    /// Slot39 maps to _Data_39 with no checks on content.
    /// </summary>
    public string Slot39
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_39;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_39 = value;
        }
    }

    /// <summary>
    /// Slot40 maps to _Data_40 and starts as null.
    /// </summary>
    public string Slot40
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_40;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_40 = value;
        }
    }

    /// <summary>
    /// Slot41 maps to _Data_41; reading it has no side effects.
    /// </summary>
    public string Slot41
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_41;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_41 = value;
        }
    }

    /// <summary>
    /// Slot42 maps to _Data_42; the number in the name equals the field number.
    /// </summary>
    public string Slot42
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_42;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_42 = value;
        }
    }

    /// <summary>
    /// Slot43 maps to _Data_43 and returns the stored reference unchanged.
    /// </summary>
    public string Slot43
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_43;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_43 = value;
        }
    }

    /// <summary>
    /// Slot44 maps to _Data_44; setting it never touches another slot.
    /// </summary>
    public string Slot44
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_44;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_44 = value;
        }
    }

    /// <summary>
    /// Slot45 maps to _Data_45 and keeps null as a valid stored value.
    /// </summary>
    public string Slot45
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_45;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_45 = value;
        }
    }

    /// <summary>
    /// Slot46 maps to _Data_46; repeated sets overwrite.
    /// </summary>
    public string Slot46
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_46;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_46 = value;
        }
    }

    /// <summary>
    /// Slot47 maps to _Data_47 and reads null until assigned.
    /// </summary>
    public string Slot47
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_47;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_47 = value;
        }
    }

    /// <summary>
    /// Slot48 maps to _Data_48; no validation on write.
    /// </summary>
    public string Slot48
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_48;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_48 = value;
        }
    }

    /// <summary>
    /// Slot49 maps to _Data_49; only this property reaches the field.
    /// </summary>
    public string Slot49
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_49;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_49 = value;
        }
    }

    /// <summary>
    /// Slot50 maps to _Data_50, halfway through the pairs; its rules match Slot1.
    /// </summary>
    public string Slot50
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_50;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_50 = value;
        }
    }

    /// <summary>
    /// Slot51 maps to _Data_51 and starts as null.
    /// </summary>
    public string Slot51
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_51;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_51 = value;
        }
    }

    /// <summary>
    /// Slot52 maps to _Data_52; last write wins.
    /// </summary>
    public string Slot52
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_52;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_52 = value;
        }
    }

    /// <summary>
    /// Slot53 maps to _Data_53, independent of its neighbours.
    /// </summary>
    public string Slot53
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_53;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_53 = value;
        }
    }

    /// <summary>
    /// Slot54 maps to _Data_54; the getter has no side effects.
    /// </summary>
    public string Slot54
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_54;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_54 = value;
        }
    }

    /// <summary>
    /// Slot55 maps to _Data_55; empty strings are kept as given.
    /// </summary>
    public string Slot55
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_55;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_55 = value;
        }
    }

    /// <summary>
    /// Slot56 maps to _Data_56 and reads null before its first set.
    /// </summary>
    public string Slot56
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_56;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_56 = value;
        }
    }

    /// <summary>
    /// Slot57 maps to _Data_57; both accessors are kept out of line.
    /// </summary>
    public string Slot57
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_57;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_57 = value;
        }
    }

    /// <summary>
    /// Slot58 maps to _Data_58; the number in its name must stay equal to its field's.
    /// </summary>
    public string Slot58
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_58;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_58 = value;
        }
    }

    /// <summary>
    /// Slot59 maps to _Data_59 with the same pass-through rules.
    /// </summary>
    public string Slot59
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_59;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_59 = value;
        }
    }

    /// <summary>
    /// Slot60 maps to _Data_60; repeated sets overwrite.
    /// </summary>
    public string Slot60
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_60;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_60 = value;
        }
    }

    /// <summary>
    /// Slot61 maps to _Data_61 and starts as null.
    /// </summary>
    public string Slot61
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_61;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_61 = value;
        }
    }

    /// <summary>
    /// Slot62 maps to _Data_62; only this property changes the field.
    /// </summary>
    public string Slot62
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_62;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_62 = value;
        }
    }

    /// <summary>
    /// Slot63 maps to _Data_63; no checks on content or length.
    /// </summary>
    public string Slot63
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_63;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_63 = value;
        }
    }

    /// <summary>
    /// Slot64 maps to _Data_64, independent of every other slot.
    /// </summary>
    public string Slot64
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_64;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_64 = value;
        }
    }

    /// <summary>
    /// Slot65 maps to _Data_65; last write wins.
    /// </summary>
    public string Slot65
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_65;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_65 = value;
        }
    }

    /// <summary>
    /// Slot66 maps to _Data_66 and returns the stored reference unchanged.
    /// </summary>
    public string Slot66
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_66;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_66 = value;
        }
    }

    /// <summary>
    /// Slot67 maps to _Data_67; reads null until set.
    /// </summary>
    public string Slot67
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_67;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_67 = value;
        }
    }

    /// <summary>
    /// Slot68 maps to _Data_68; setting it never changes Slot67 or Slot69.
    /// </summary>
    public string Slot68
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_68;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_68 = value;
        }
    }

    /// <summary>
    /// Slot69 maps to _Data_69 and keeps null as a valid value.
    /// </summary>
    public string Slot69
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_69;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_69 = value;
        }
    }

    /// <summary>
    /// Slot70 maps to _Data_70 with pass-through rules like Slot1.
    /// </summary>
    public string Slot70
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_70;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_70 = value;
        }
    }

    /// <summary>
    /// Slot71 maps to _Data_71 and starts as null.
    /// </summary>
    public string Slot71
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_71;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_71 = value;
        }
    }

    /// <summary>
    /// Slot72 maps to _Data_72; repeated sets overwrite.
    /// </summary>
    public string Slot72
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_72;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_72 = value;
        }
    }

    /// <summary>
    /// Slot73 maps to _Data_73; the getter has no side effects.
    /// </summary>
    public string Slot73
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_73;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_73 = value;
        }
    }

    /// <summary>
    /// Slot74 maps to _Data_74; only this property reaches the field.
    /// </summary>
    public string Slot74
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_74;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_74 = value;
        }
    }

    /// <summary>
    /// Slot75 maps to _Data_75, independent of the others.
    /// </summary>
    public string Slot75
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_75;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_75 = value;
        }
    }

    /// <summary>
    /// Slot76 maps to _Data_76; last write wins.
    /// </summary>
    public string Slot76
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_76;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_76 = value;
        }
    }

    /// <summary>
    /// Slot77 maps to _Data_77 and reads null before its first set.
    /// </summary>
    public string Slot77
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_77;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_77 = value;
        }
    }

    /// <summary>
    /// Slot78 maps to _Data_78; no validation on write.
    /// </summary>
    public string Slot78
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_78;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_78 = value;
        }
    }

    /// <summary>
    /// Slot79 maps to _Data_79; both accessors stay separate calls.
    /// </summary>
    public string Slot79
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_79;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_79 = value;
        }
    }

    /// <summary>
    /// Slot80 maps to _Data_80; the number in its name equals the field number.
    /// </summary>
    public string Slot80
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_80;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_80 = value;
        }
    }

    /// <summary>
    /// Slot81 maps to _Data_81 and starts as null.
    /// </summary>
    public string Slot81
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_81;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_81 = value;
        }
    }

    /// <summary>
    /// Slot82 maps to _Data_82; empty strings are stored as given.
    /// </summary>
    public string Slot82
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_82;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_82 = value;
        }
    }

    /// <summary>
    /// Slot83 maps to _Data_83; repeated sets overwrite.
    /// </summary>
    public string Slot83
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_83;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_83 = value;
        }
    }

    /// <summary>
    /// Slot84 maps to _Data_84, independent of its neighbours.
    /// </summary>
    public string Slot84
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_84;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_84 = value;
        }
    }

    /// <summary>
    /// Slot85 maps to _Data_85; returns the stored reference unchanged.
    /// </summary>
    public string Slot85
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_85;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_85 = value;
        }
    }

    /// <summary>
    /// Slot86 maps to _Data_86; last write wins.
    /// </summary>
    public string Slot86
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_86;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_86 = value;
        }
    }

    /// <summary>
    /// Slot87 maps to _Data_87 and reads null until assigned.
    /// </summary>
    public string Slot87
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_87;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_87 = value;
        }
    }

    /// <summary>
    /// Slot88 maps to _Data_88; only this property changes the field.
    /// </summary>
    public string Slot88
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_88;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_88 = value;
        }
    }

    /// <summary>
    /// Slot89 maps to _Data_89 with no checks on content.
    /// </summary>
    public string Slot89
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_89;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_89 = value;
        }
    }

    /// <summary>
    /// Slot90 maps to _Data_90 and starts as null.
    /// </summary>
    public string Slot90
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_90;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_90 = value;
        }
    }

    /// <summary>
    /// Slot91 maps to _Data_91; setting it leaves every other slot as it was.
    /// </summary>
    public string Slot91
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_91;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_91 = value;
        }
    }

    /// <summary>
    /// Slot92 maps to _Data_92; both accessors are kept out of line.
    /// </summary>
    public string Slot92
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_92;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_92 = value;
        }
    }

    /// <summary>
    /// Slot93 maps to _Data_93; repeated sets overwrite.
    /// </summary>
    public string Slot93
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_93;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_93 = value;
        }
    }

    /// <summary>
    /// Slot94 maps to _Data_94 and keeps null as a valid value.
    /// </summary>
    public string Slot94
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_94;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_94 = value;
        }
    }

    /// <summary>
    /// Slot95 maps to _Data_95; the getter has no side effects.
    /// </summary>
    public string Slot95
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_95;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_95 = value;
        }
    }

    /// <summary>
    /// Slot96 maps to _Data_96; last write wins.
    /// </summary>
    public string Slot96
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_96;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_96 = value;
        }
    }

    /// <summary>
    /// Slot97 maps to _Data_97 and reads null before its first set.
    /// </summary>
    public string Slot97
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_97;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_97 = value;
        }
    }

    /// <summary>
    /// Slot98 maps to _Data_98, independent of the others.
    /// </summary>
    public string Slot98
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_98;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_98 = value;
        }
    }

    /// <summary>
    /// Slot99 maps to _Data_99; the number in the name must match the field's.
    /// </summary>
    public string Slot99
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_99;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_99 = value;
        }
    }

    /// <summary>
    /// Slot100 maps to _Data_100, the last pair; there is no Slot0 or Slot101, so valid slot
    /// numbers run from 1 to 100 inclusive.
    /// </summary>
    public string Slot100
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _Data_100;
        }
        // Final setter of the class; like all the others, it stores the reference directly and
        // overwrites any earlier value.
        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _Data_100 = value;
        }
    }
}
}
