/*
 * Holds one string called ClefComposant and one hundred numbered string slots, Data_1 through
 * Data_100, as plain mutable state on a single object. Each slot pairs a private backing field
 * with a public property. The getter returns the field and the setter overwrites it, with no
 * checks, conversions or side effects in between. All accessors and the constructor carry the
 * NoInlining attribute, so the runtime keeps each of them as a distinct method call rather than
 * merging it into its caller. No call order is required: any property may be read or written at
 * any time, and a slot that was never set reads back as null.
 */
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation;

/// <summary>
/// The class is not partial and derives only from object, so equality and hashing are the defaults
/// inherited from object. Two instances holding identical strings in every slot still compare
/// unequal unless they are the same reference.
/// </summary>
public class C_Z_Hotel_VV_Surfaces_Pension
{
	/// <summary>
	/// Backing store for ClefComposant. Like every field here it has no initializer, so it stays
	/// null until the setter runs, and nothing in the class treats it differently from the numbered
	/// slots.
	/// </summary>
	private string _ClefComposant;

	/// <summary>
	/// First of the hundred numbered backing fields. Field _Data_n is read and written only through
	/// property Data_n, so assigning Data_1 touches this field and leaves _Data_2 through _Data_100
	/// unchanged.
	/// </summary>
	private string _Data_1;

	private string _Data_2;

	private string _Data_3;

	private string _Data_4;

	private string _Data_5;

	/// <summary>
	/// Fields are independent: nothing ties one slot's value to another's. A caller may fill
	/// _Data_6 while leaving lower-numbered slots null, and gaps in the sequence are never detected
	/// or compacted.
	/// </summary>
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
	/// Last numbered field, giving exactly one hundred Data slots plus ClefComposant, 101 string
	/// fields in all. Adding a slot means adding both a field and a matching property, since no
	/// collection grows on its own.
	/// </summary>
	private string _Data_100;

	/// <summary>
	/// Exposes ClefComposant for reading and writing with no validation. Null values and values
	/// repeated across instances are stored as given, and no uniqueness is enforced here.
	/// </summary>
	public string ClefComposant
	{
		// NoInlining keeps this getter as its own call even though its body is a single field
		// load. It therefore appears as a separate frame in stack traces and profilers and costs
		// one call on each read.
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			// Returns the stored reference as it is. Strings are immutable, so the caller cannot
			// alter the value held here through what it receives; it can only replace it through
			// the setter.
			return _ClefComposant;
		}
		// The setter carries the same attribute as the getter, so writes are also kept out of
		// callers' bodies; every accessor in the class follows this pattern.
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
			// Overwrites any earlier value with no notification, so other code learns of a change
			// only by reading again. Assigning null returns the slot to its initial state.
			_ClefComposant = value;
		}
	}

	/// <summary>
	/// Data_1 through Data_100 share one shape, each mapping to the field with the same number.
	/// When editing, the pairing must be kept exact: a getter returning _Data_2 from Data_3 would
	/// silently cross two slots.
	/// </summary>
	public string Data_1
	{
		// Reading Data_1 performs a real call because of NoInlining, as with ClefComposant. In a
		// loop that reads many slots, each read adds one such call.
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return _Data_1;
		}
		// Stores the value and does nothing else. Writing the same string twice leaves the slot
		// effectively unchanged and triggers no extra work.
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
			// No lock is taken around the assignment. A reference store is atomic in .NET, so a
			// concurrent reader sees either the old or the new string, never a mixture. Ordering
			// across different slots, however, is not coordinated here.
			_Data_1 = value;
		}
	}

	/// <summary>
	/// After setting Data_1 to "a" and Data_2 to "b", reading Data_2 returns "b" and Data_1 still
	/// returns "a". Swapping their contents needs a temporary variable, since the class offers no
	/// swap or bulk setter.
	/// </summary>
	public string Data_2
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

	public string Data_3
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

	public string Data_4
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

	public string Data_5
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

	public string Data_6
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

	public string Data_7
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

	public string Data_8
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

	public string Data_9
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
	/// Slot numbers are decimal and not zero-padded, so sorting property names as text places
	/// Data_10 before Data_2. Code that orders slots by name must parse the suffix as a number.
	/// </summary>
	public string Data_10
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

	public string Data_11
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

	public string Data_12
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

	public string Data_13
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

	public string Data_14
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

	public string Data_15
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

	public string Data_16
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

	public string Data_17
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

	public string Data_18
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

	public string Data_19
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
	/// A freshly constructed object returns null here, as from every other slot. A reader must
	/// check for null before calling members such as Length on the result.
	/// </summary>
	public string Data_20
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

	public string Data_21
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

	public string Data_22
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

	public string Data_23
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

	public string Data_24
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

	public string Data_25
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

	public string Data_26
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

	public string Data_27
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

	public string Data_28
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

	public string Data_29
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

	public string Data_30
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

	public string Data_31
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

	public string Data_32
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

	public string Data_33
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

	public string Data_34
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
	/// Properties are declared in increasing numeric order, matching the fields above. A change to
	/// one slot's type or accessors stays consistent only if the same edit is applied to all
	/// hundred.
	/// </summary>
	public string Data_35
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

	public string Data_36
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

	public string Data_37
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

	public string Data_38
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

	public string Data_39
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

	public string Data_40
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

	public string Data_41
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

	public string Data_42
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

	public string Data_43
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

	public string Data_44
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

	public string Data_45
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

	public string Data_46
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

	public string Data_47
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

	public string Data_48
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

	public string Data_49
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
	/// There is no array or indexer, so code that walks the slots must name each property or find
	/// them by reflection. Reflection returns properties in no guaranteed order, so the numeric
	/// suffix, not discovery order, must decide the sequence.
	/// </summary>
	public string Data_50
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

	public string Data_51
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

	public string Data_52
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

	public string Data_53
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

	public string Data_54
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

	public string Data_55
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

	public string Data_56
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

	public string Data_57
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

	public string Data_58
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

	public string Data_59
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
	/// The getter returns the field with no default substitution. A caller therefore cannot tell a
	/// slot that was never set from one explicitly set to null.
	/// </summary>
	public string Data_60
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

	public string Data_61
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

	public string Data_62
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

	public string Data_63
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

	public string Data_64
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

	public string Data_65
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

	public string Data_66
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

	public string Data_67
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

	public string Data_68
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

	public string Data_69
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
	/// Every slot accepts strings of any length with no truncation or size limit. Memory use grows
	/// with whatever callers store across the hundred slots.
	/// </summary>
	public string Data_70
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

	public string Data_71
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

	public string Data_72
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

	public string Data_73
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

	public string Data_74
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

	public string Data_75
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

	public string Data_76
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

	public string Data_77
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

	public string Data_78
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

	public string Data_79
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
	/// Renaming a property such as this one changes the public surface seen by callers and by any
	/// name-based lookup. Renaming only its backing field stays private to this class.
	/// </summary>
	public string Data_80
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

	public string Data_81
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

	public string Data_82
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

	public string Data_83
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

	public string Data_84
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

	public string Data_85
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

	public string Data_86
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

	public string Data_87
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

	public string Data_88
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

	public string Data_89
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
	/// Setters are public, so any holder of the reference can change slots. Callers that need a
	/// stable view should copy the strings they need before passing the instance on.
	/// </summary>
	public string Data_90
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

	public string Data_91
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

	public string Data_92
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

	public string Data_93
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

	public string Data_94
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

	public string Data_95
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

	public string Data_96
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

	public string Data_97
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

	public string Data_98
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

	public string Data_99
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
	/// Highest slot and the hundredth property counting from Data_1. A loop building names from 1
	/// to 100 inclusive covers every numbered slot exactly once.
	/// </summary>
	public string Data_100
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return _Data_100;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
			_Data_100 = value;
		}
	}

	/// <summary>
	/// The constructor body is empty, so a new instance starts with all 101 string fields at null.
	/// Because it is public and parameterless, it allows object initializer syntax, satisfies a
	/// generic new() constraint, and supports Activator.CreateInstance.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public C_Z_Hotel_VV_Surfaces_Pension()
	{
	}
}
