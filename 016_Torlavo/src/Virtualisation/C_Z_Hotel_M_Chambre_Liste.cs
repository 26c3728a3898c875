/*
 * Holds one string key plus a fixed row of 51 string values, Data_0 through Data_50, in a plain
 * mutable object with no logic of its own. Each value sits in a private field exposed by a
 * read/write property that only returns or stores it. Because no constructor is declared and
 * nothing initialises the fields, every slot reads as null until a caller assigns it. Slots are
 * independent of one another and of the key, and any order of assignment gives the same final
 * state.
 */
namespace Torlavo.Virtualisation;

/// <summary>
/// Being a class, instances are passed by reference, so a value set through one reference is seen
/// by every holder of the same instance.
/// </summary>
public class C_Z_Hotel_M_Chambre_Liste
{
	/// <summary>
	/// Backing store for ClefComposant; null on a new instance and never checked against the Data
	/// slots.
	/// </summary>
	private string _ClefComposant;

	/// <summary>
	/// The slot fields are numbered from 0, so index n lives in _Data_n and the last index, 50, is
	/// the 51st slot.
	/// </summary>
	private string _Data_0;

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

	/// <summary>
	/// No field exists past index 50, so a caller with more than 51 values has nowhere in this
	/// object to put the extra ones.
	/// </summary>
	private string _Data_50;

	/// <summary>
	/// The setter accepts null, empty or repeated keys unchanged, since nothing here validates,
	/// trims or compares the value.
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
	/// Each Data_n property follows one pattern: the getter returns the field's current reference
	/// and the setter overwrites it with no checks.
	/// </summary>
	public string Data_0
	{
		get
		{
			return _Data_0;
		}
		set
		{
			_Data_0 = value;
		}
	}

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

	/// <summary>
	/// A caller filling only 10 values uses Data_0 to Data_9, leaving this slot and every later one
	/// null rather than empty, so readers must handle null.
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

	/// <summary>
	/// Reading a slot never changes it; the value persists until the next assignment to that same
	/// property.
	/// </summary>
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
	/// Last slot of the row. Assigning here changes only _Data_50 and affects neither the key nor
	/// any other Data slot.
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
}
