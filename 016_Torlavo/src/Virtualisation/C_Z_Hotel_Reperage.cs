/*
 * Holds a flat set of string values: a reference, a component key and one hundred numbered data
 * slots, each exposed as a read-write property over its own private backing field. No member
 * computes, checks or links values, and every getter returns whatever its setter last stored. A
 * slot that was never written reads as null. Six constructors exist: five take one component
 * object each, of a different type, and one takes nothing. None of their bodies assigns anything,
 * so a new instance starts with all 102 values null, and callers fill it through the setters in
 * any order.
 */
namespace Torlavo.Virtualisation;

/// <summary>
/// Equals and GetHashCode are not overridden, so two instances holding identical strings still
/// count as different objects in comparisons, dictionary keys and collection lookups. Value
/// equality would have to be checked property by property.
/// </summary>
public class C_Z_Hotel_Reperage
{
	private string _ref;

	/// <summary>
	/// Backing store of ClefComposant; like _ref it is written only by its property setter, so any
	/// value here was set by a caller after construction.
	/// </summary>
	private string _ClefComposant;

	/// <summary>
	/// First of one hundred slot fields, _Data_1 through _Data_100 with no number skipped. They are
	/// separate fields rather than an array, so there is no loop or indexer over them, and code
	/// that works on slot n must name Data_n directly.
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

	/// <summary>
	/// Last slot field; the count is fixed at one hundred. Adding a slot means adding both a field
	/// here and a matching property below, since each property reads and writes only its own field.
	/// </summary>
	private string _Data_100;

	public string @ref
	{
		get
		{
			return _ref;
		}
		set
		{
			_ref = value;
		}
	}

	/// <summary>
	/// Pass-through to _ClefComposant: the setter stores the given string unchanged, including null
	/// or an empty string, and the getter hands back that same string.
	/// </summary>
	public string ClefComposant
	{
		get
		{
			return _ClefComposant;
		}
		set
		{
			_ClefComposant = value;
		}
	}

	/// <summary>
	/// Every Data_n property has this same shape: get returns _Data_n, and set overwrites it with
	/// no trimming, length limit or null check. For example, setting Data_1 to "A" and then to null
	/// leaves Data_1 reading null, while Data_2 keeps whatever it held.
	/// </summary>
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
	/// The numbering carries no ordering logic: writing Data_50 neither shifts nor clears Data_49
	/// or Data_51, and clearing any slot leaves the others where they were.
	/// </summary>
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
	/// Last data property. Because all hundred properties repeat the pattern above separately, any
	/// change to how slots store or return values has to be made in each of them.
	/// </summary>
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

	/// <summary>
	/// The single-argument overload is chosen at compile time from the argument's static type. A
	/// variable typed as object matches none of the five without a cast to one of the component
	/// types. Whichever overload runs, the resulting instance is the same as one made by the
	/// parameterless constructor.
	/// </summary>
	public C_Z_Hotel_Reperage(C_Z_Hotel_C_Chambre _composant)
	{
	}

	public C_Z_Hotel_Reperage(C_Z_Hotel_H_Chambre _composant)
	{
	}

	/// <summary>
	/// Like the overloads around it, this accepts its component and returns with every property
	/// still null, so slots that should reflect the component must be assigned afterwards through
	/// the setters.
	/// </summary>
	public C_Z_Hotel_Reperage(C_Z_Hotel_RL_Chambre _composant)
	{
	}

	public C_Z_Hotel_Reperage(C_Z_Hotel_RT_Chambre _composant)
	{
	}

	public C_Z_Hotel_Reperage(C_Z_Hotel_VV_Chambre _composant)
	{
	}

	public C_Z_Hotel_Reperage()
	{
	}
}
