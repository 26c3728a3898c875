/*
 * Holds one record as a flat set of strings: a key in ClefComposant and one hundred numbered text
 * slots, Data_1 through Data_100. Every member is a public get/set property over its own private
 * field, with nothing computed, checked or converted, so a read returns exactly what the last
 * write stored. No member reads or changes another, and no call order is needed. A new instance
 * starts with every slot null until something assigns it.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Slots are reached only by their property names, since the class has no indexer, array or
    /// collection. Code that fills or reads slots by number must map each number to its property
    /// itself, for example slot 7 to Data_7.
    /// </summary>
    public class C_Z_Hotel_C_Surfaces_Pension
    {
/// <summary>
/// Backing field for ClefComposant. Like every field in the class it starts as null rather than an
/// empty string, so readers must handle null until the property is first set.
/// </summary>
private string _ClefComposant;
/// <summary>
/// ClefComposant is the one member outside the numbered series. The class enforces no format,
/// length or uniqueness on it, so two instances may carry the same key.
/// </summary>
public string ClefComposant
{
// The getter hands back the stored reference directly, with no default put in place of null.
get
{
return _ClefComposant;
}
 // The setter accepts null, empty and any other string alike, and simply overwrites the field.
 // Strings are immutable, so a value shared with the caller cannot be altered through this object
 // afterwards.
 set
{
_ClefComposant = value;
}
}
/// <summary>
/// Data_1 opens the numbered series. The numbers carry no meaning inside the class, and each slot
/// is stored on its own, so writing Data_3 never clears, shifts or copies into Data_2 or Data_4.
/// </summary>
private string _Data_1;
public string Data_1
{
get
{
return _Data_1;
}
 set
{
_Data_1 = value;
}
}
private string _Data_2;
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
private string _Data_3;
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
private string _Data_4;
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
private string _Data_5;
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
private string _Data_6;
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
private string _Data_7;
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
private string _Data_8;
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
private string _Data_9;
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
private string _Data_10;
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
private string _Data_11;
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
private string _Data_12;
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
private string _Data_13;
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
private string _Data_14;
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
private string _Data_15;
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
private string _Data_16;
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
private string _Data_17;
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
private string _Data_18;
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
private string _Data_19;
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
private string _Data_20;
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
private string _Data_21;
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
private string _Data_22;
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
private string _Data_23;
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
private string _Data_24;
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
private string _Data_25;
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
private string _Data_26;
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
private string _Data_27;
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
private string _Data_28;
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
private string _Data_29;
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
private string _Data_30;
public string Data_30
{
get
{
return _Data_30;
}
 set
{
_Data_30 = value;
}
}
private string _Data_31;
public string Data_31
{
get
{
return _Data_31;
}
 set
{
_Data_31 = value;
}
}
private string _Data_32;
public string Data_32
{
get
{
return _Data_32;
}
 set
{
_Data_32 = value;
}
}
private string _Data_33;
public string Data_33
{
get
{
return _Data_33;
}
 set
{
_Data_33 = value;
}
}
private string _Data_34;
public string Data_34
{
get
{
return _Data_34;
}
 set
{
_Data_34 = value;
}
}
private string _Data_35;
public string Data_35
{
get
{
return _Data_35;
}
 set
{
_Data_35 = value;
}
}
private string _Data_36;
public string Data_36
{
get
{
return _Data_36;
}
 set
{
_Data_36 = value;
}
}
private string _Data_37;
public string Data_37
{
get
{
return _Data_37;
}
 set
{
_Data_37 = value;
}
}
private string _Data_38;
public string Data_38
{
get
{
return _Data_38;
}
 set
{
_Data_38 = value;
}
}
private string _Data_39;
public string Data_39
{
get
{
return _Data_39;
}
 set
{
_Data_39 = value;
}
}
private string _Data_40;
public string Data_40
{
get
{
return _Data_40;
}
 set
{
_Data_40 = value;
}
}
/// <summary>
/// Assigning the same value twice leaves the object as it was. A setter here raises no change
/// notification and has no side effect for other code to observe.
/// </summary>
private string _Data_41;
public string Data_41
{
get
{
return _Data_41;
}
 set
{
_Data_41 = value;
}
}
private string _Data_42;
public string Data_42
{
get
{
return _Data_42;
}
 set
{
_Data_42 = value;
}
}
private string _Data_43;
public string Data_43
{
get
{
return _Data_43;
}
 set
{
_Data_43 = value;
}
}
private string _Data_44;
public string Data_44
{
get
{
return _Data_44;
}
 set
{
_Data_44 = value;
}
}
private string _Data_45;
public string Data_45
{
get
{
return _Data_45;
}
 set
{
_Data_45 = value;
}
}
private string _Data_46;
public string Data_46
{
get
{
return _Data_46;
}
 set
{
_Data_46 = value;
}
}
private string _Data_47;
public string Data_47
{
get
{
return _Data_47;
}
 set
{
_Data_47 = value;
}
}
private string _Data_48;
public string Data_48
{
get
{
return _Data_48;
}
 set
{
_Data_48 = value;
}
}
private string _Data_49;
public string Data_49
{
get
{
return _Data_49;
}
 set
{
_Data_49 = value;
}
}
/// <summary>
/// Every slot is typed string, so numbers, dates or flags kept here arrive as text, and any parsing
/// or formatting has to happen in the code that uses this class.
/// </summary>
private string _Data_50;
public string Data_50
{
get
{
return _Data_50;
}
 set
{
_Data_50 = value;
}
}
private string _Data_51;
public string Data_51
{
get
{
return _Data_51;
}
 set
{
_Data_51 = value;
}
}
private string _Data_52;
public string Data_52
{
get
{
return _Data_52;
}
 set
{
_Data_52 = value;
}
}
private string _Data_53;
public string Data_53
{
get
{
return _Data_53;
}
 set
{
_Data_53 = value;
}
}
private string _Data_54;
public string Data_54
{
get
{
return _Data_54;
}
 set
{
_Data_54 = value;
}
}
private string _Data_55;
public string Data_55
{
get
{
return _Data_55;
}
 set
{
_Data_55 = value;
}
}
private string _Data_56;
public string Data_56
{
get
{
return _Data_56;
}
 set
{
_Data_56 = value;
}
}
private string _Data_57;
public string Data_57
{
get
{
return _Data_57;
}
 set
{
_Data_57 = value;
}
}
private string _Data_58;
public string Data_58
{
get
{
return _Data_58;
}
 set
{
_Data_58 = value;
}
}
private string _Data_59;
public string Data_59
{
get
{
return _Data_59;
}
 set
{
_Data_59 = value;
}
}
private string _Data_60;
public string Data_60
{
get
{
return _Data_60;
}
 set
{
_Data_60 = value;
}
}
private string _Data_61;
public string Data_61
{
get
{
return _Data_61;
}
 set
{
_Data_61 = value;
}
}
private string _Data_62;
public string Data_62
{
get
{
return _Data_62;
}
 set
{
_Data_62 = value;
}
}
private string _Data_63;
public string Data_63
{
get
{
return _Data_63;
}
 set
{
_Data_63 = value;
}
}
private string _Data_64;
public string Data_64
{
get
{
return _Data_64;
}
 set
{
_Data_64 = value;
}
}
private string _Data_65;
public string Data_65
{
get
{
return _Data_65;
}
 set
{
_Data_65 = value;
}
}
private string _Data_66;
public string Data_66
{
get
{
return _Data_66;
}
 set
{
_Data_66 = value;
}
}
private string _Data_67;
public string Data_67
{
get
{
return _Data_67;
}
 set
{
_Data_67 = value;
}
}
private string _Data_68;
public string Data_68
{
get
{
return _Data_68;
}
 set
{
_Data_68 = value;
}
}
private string _Data_69;
public string Data_69
{
get
{
return _Data_69;
}
 set
{
_Data_69 = value;
}
}
private string _Data_70;
public string Data_70
{
get
{
return _Data_70;
}
 set
{
_Data_70 = value;
}
}
private string _Data_71;
public string Data_71
{
get
{
return _Data_71;
}
 set
{
_Data_71 = value;
}
}
private string _Data_72;
public string Data_72
{
get
{
return _Data_72;
}
 set
{
_Data_72 = value;
}
}
private string _Data_73;
public string Data_73
{
get
{
return _Data_73;
}
 set
{
_Data_73 = value;
}
}
private string _Data_74;
public string Data_74
{
get
{
return _Data_74;
}
 set
{
_Data_74 = value;
}
}
private string _Data_75;
public string Data_75
{
get
{
return _Data_75;
}
 set
{
_Data_75 = value;
}
}
private string _Data_76;
public string Data_76
{
get
{
return _Data_76;
}
 set
{
_Data_76 = value;
}
}
private string _Data_77;
public string Data_77
{
get
{
return _Data_77;
}
 set
{
_Data_77 = value;
}
}
private string _Data_78;
public string Data_78
{
get
{
return _Data_78;
}
 set
{
_Data_78 = value;
}
}
private string _Data_79;
public string Data_79
{
get
{
return _Data_79;
}
 set
{
_Data_79 = value;
}
}
private string _Data_80;
public string Data_80
{
get
{
return _Data_80;
}
 set
{
_Data_80 = value;
}
}
private string _Data_81;
public string Data_81
{
get
{
return _Data_81;
}
 set
{
_Data_81 = value;
}
}
private string _Data_82;
public string Data_82
{
get
{
return _Data_82;
}
 set
{
_Data_82 = value;
}
}
private string _Data_83;
public string Data_83
{
get
{
return _Data_83;
}
 set
{
_Data_83 = value;
}
}
private string _Data_84;
public string Data_84
{
get
{
return _Data_84;
}
 set
{
_Data_84 = value;
}
}
private string _Data_85;
public string Data_85
{
get
{
return _Data_85;
}
 set
{
_Data_85 = value;
}
}
private string _Data_86;
public string Data_86
{
get
{
return _Data_86;
}
 set
{
_Data_86 = value;
}
}
private string _Data_87;
public string Data_87
{
get
{
return _Data_87;
}
 set
{
_Data_87 = value;
}
}
private string _Data_88;
public string Data_88
{
get
{
return _Data_88;
}
 set
{
_Data_88 = value;
}
}
private string _Data_89;
public string Data_89
{
get
{
return _Data_89;
}
 set
{
_Data_89 = value;
}
}
private string _Data_90;
public string Data_90
{
get
{
return _Data_90;
}
 set
{
_Data_90 = value;
}
}
private string _Data_91;
public string Data_91
{
get
{
return _Data_91;
}
 set
{
_Data_91 = value;
}
}
private string _Data_92;
public string Data_92
{
get
{
return _Data_92;
}
 set
{
_Data_92 = value;
}
}
private string _Data_93;
public string Data_93
{
get
{
return _Data_93;
}
 set
{
_Data_93 = value;
}
}
private string _Data_94;
public string Data_94
{
get
{
return _Data_94;
}
 set
{
_Data_94 = value;
}
}
private string _Data_95;
public string Data_95
{
get
{
return _Data_95;
}
 set
{
_Data_95 = value;
}
}
private string _Data_96;
public string Data_96
{
get
{
return _Data_96;
}
 set
{
_Data_96 = value;
}
}
private string _Data_97;
public string Data_97
{
get
{
return _Data_97;
}
 set
{
_Data_97 = value;
}
}
private string _Data_98;
public string Data_98
{
get
{
return _Data_98;
}
 set
{
_Data_98 = value;
}
}
private string _Data_99;
public string Data_99
{
get
{
return _Data_99;
}
 set
{
_Data_99 = value;
}
}
/// <summary>
/// Data_100 is the last slot, and nothing lies beyond it. A record that needs more than one hundred
/// values cannot fit in a single instance without a change to the class.
/// </summary>
private string _Data_100;
public string Data_100
{
get
{
return _Data_100;
}
 set
{
_Data_100 = value;
}
}
    }
}
