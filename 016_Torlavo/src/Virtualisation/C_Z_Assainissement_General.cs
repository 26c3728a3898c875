/*
 * Holds eighty-two independent string values in one mutable object, each behind a property that
 * returns or stores its backing field unchanged. No member reads or alters any other member, so
 * values can be set and read in any order and there is no call sequence to respect. Nothing is
 * computed, validated, trimmed or converted here. Whatever string a caller stores, including null
 * or an empty string, is exactly what the matching getter later returns. Any parsing of those
 * strings into numbers or flags has to happen in the calling code.
 */
using System.Windows.Forms;
using System.Data.OleDb;
namespace Torlavo.Virtualisation
{
	/// <summary>
	/// The class has no equality override, copy method or locking. Two instances holding the same
	/// strings are still distinct references, and every holder of a shared instance sees each later
	/// write made through any of its setters.
	/// </summary>
	public class C_Z_Assainissement_General
	{
		/// <summary>
		/// The backing fields _Data_1 to _Data_80 are numbered contiguously with no gaps, and each
		/// is paired one-to-one with the Data_ property of the same number. None has an
		/// initializer, so each one is null until its setter runs.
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

		/// <summary>
		/// These two fields are also strings rather than bool, so whatever text callers choose to
		/// store is kept verbatim and must be interpreted by whoever reads it back.
		/// </summary>
		private string _Chk_Coll_Masquer_onglet_EP;

		private string _Chk_Coll_Masquer_onglet_EU;

		/// <summary>
		/// The constructor does nothing, so a fresh instance has all eighty-two values null. Code
		/// that reads a property before setting it must handle null; for example, taking Length of
		/// Data_1 on a new instance throws NullReferenceException.
		/// </summary>
		public C_Z_Assainissement_General()
		{
		}

		/// <summary>
		/// Data_1 and every property after it up to Data_80 share one shape: the getter returns the
		/// field, and the setter overwrites it without any check. Assigning the same value twice is
		/// harmless, and the last write wins.
		/// </summary>
		public string Data_1
		{
			get
			{
				return this._Data_1;
			}
			set
			{
				this._Data_1 = value;
			}
		}

		public string Data_2
		{
			get
			{
				return this._Data_2;
			}
			set
			{
				this._Data_2 = value;
			}
		}

		public string Data_3
		{
			get
			{
				return this._Data_3;
			}
			set
			{
				this._Data_3 = value;
			}
		}

		public string Data_4
		{
			get
			{
				return this._Data_4;
			}
			set
			{
				this._Data_4 = value;
			}
		}

		public string Data_5
		{
			get
			{
				return this._Data_5;
			}
			set
			{
				this._Data_5 = value;
			}
		}

		public string Data_6
		{
			get
			{
				return this._Data_6;
			}
			set
			{
				this._Data_6 = value;
			}
		}

		public string Data_7
		{
			get
			{
				return this._Data_7;
			}
			set
			{
				this._Data_7 = value;
			}
		}

		public string Data_8
		{
			get
			{
				return this._Data_8;
			}
			set
			{
				this._Data_8 = value;
			}
		}

		public string Data_9
		{
			get
			{
				return this._Data_9;
			}
			set
			{
				this._Data_9 = value;
			}
		}

		public string Data_10
		{
			get
			{
				return this._Data_10;
			}
			set
			{
				this._Data_10 = value;
			}
		}

		public string Data_11
		{
			get
			{
				return this._Data_11;
			}
			set
			{
				this._Data_11 = value;
			}
		}

		public string Data_12
		{
			get
			{
				return this._Data_12;
			}
			set
			{
				this._Data_12 = value;
			}
		}

		public string Data_13
		{
			get
			{
				return this._Data_13;
			}
			set
			{
				this._Data_13 = value;
			}
		}

		public string Data_14
		{
			get
			{
				return this._Data_14;
			}
			set
			{
				this._Data_14 = value;
			}
		}

		public string Data_15
		{
			get
			{
				return this._Data_15;
			}
			set
			{
				this._Data_15 = value;
			}
		}

		public string Data_16
		{
			get
			{
				return this._Data_16;
			}
			set
			{
				this._Data_16 = value;
			}
		}

		public string Data_17
		{
			get
			{
				return this._Data_17;
			}
			set
			{
				this._Data_17 = value;
			}
		}

		public string Data_18
		{
			get
			{
				return this._Data_18;
			}
			set
			{
				this._Data_18 = value;
			}
		}

		public string Data_19
		{
			get
			{
				return this._Data_19;
			}
			set
			{
				this._Data_19 = value;
			}
		}

		public string Data_20
		{
			get
			{
				return this._Data_20;
			}
			set
			{
				this._Data_20 = value;
			}
		}

		public string Data_21
		{
			get
			{
				return this._Data_21;
			}
			set
			{
				this._Data_21 = value;
			}
		}

		public string Data_22
		{
			get
			{
				return this._Data_22;
			}
			set
			{
				this._Data_22 = value;
			}
		}

		public string Data_23
		{
			get
			{
				return this._Data_23;
			}
			set
			{
				this._Data_23 = value;
			}
		}

		public string Data_24
		{
			get
			{
				return this._Data_24;
			}
			set
			{
				this._Data_24 = value;
			}
		}

		public string Data_25
		{
			get
			{
				return this._Data_25;
			}
			set
			{
				this._Data_25 = value;
			}
		}

		public string Data_26
		{
			get
			{
				return this._Data_26;
			}
			set
			{
				this._Data_26 = value;
			}
		}

		public string Data_27
		{
			get
			{
				return this._Data_27;
			}
			set
			{
				this._Data_27 = value;
			}
		}

		public string Data_28
		{
			get
			{
				return this._Data_28;
			}
			set
			{
				this._Data_28 = value;
			}
		}

		public string Data_29
		{
			get
			{
				return this._Data_29;
			}
			set
			{
				this._Data_29 = value;
			}
		}

		public string Data_30
		{
			get
			{
				return this._Data_30;
			}
			set
			{
				this._Data_30 = value;
			}
		}

		public string Data_31
		{
			get
			{
				return this._Data_31;
			}
			set
			{
				this._Data_31 = value;
			}
		}

		public string Data_32
		{
			get
			{
				return this._Data_32;
			}
			set
			{
				this._Data_32 = value;
			}
		}

		public string Data_33
		{
			get
			{
				return this._Data_33;
			}
			set
			{
				this._Data_33 = value;
			}
		}

		public string Data_34
		{
			get
			{
				return this._Data_34;
			}
			set
			{
				this._Data_34 = value;
			}
		}

		public string Data_35
		{
			get
			{
				return this._Data_35;
			}
			set
			{
				this._Data_35 = value;
			}
		}

		public string Data_36
		{
			get
			{
				return this._Data_36;
			}
			set
			{
				this._Data_36 = value;
			}
		}

		public string Data_37
		{
			get
			{
				return this._Data_37;
			}
			set
			{
				this._Data_37 = value;
			}
		}

		public string Data_38
		{
			get
			{
				return this._Data_38;
			}
			set
			{
				this._Data_38 = value;
			}
		}

		public string Data_39
		{
			get
			{
				return this._Data_39;
			}
			set
			{
				this._Data_39 = value;
			}
		}

		public string Data_40
		{
			get
			{
				return this._Data_40;
			}
			set
			{
				this._Data_40 = value;
			}
		}

		public string Data_41
		{
			get
			{
				return this._Data_41;
			}
			set
			{
				this._Data_41 = value;
			}
		}

		public string Data_42
		{
			get
			{
				return this._Data_42;
			}
			set
			{
				this._Data_42 = value;
			}
		}

		public string Data_43
		{
			get
			{
				return this._Data_43;
			}
			set
			{
				this._Data_43 = value;
			}
		}

		public string Data_44
		{
			get
			{
				return this._Data_44;
			}
			set
			{
				this._Data_44 = value;
			}
		}

		public string Data_45
		{
			get
			{
				return this._Data_45;
			}
			set
			{
				this._Data_45 = value;
			}
		}

		public string Data_46
		{
			get
			{
				return this._Data_46;
			}
			set
			{
				this._Data_46 = value;
			}
		}

		public string Data_47
		{
			get
			{
				return this._Data_47;
			}
			set
			{
				this._Data_47 = value;
			}
		}

		public string Data_48
		{
			get
			{
				return this._Data_48;
			}
			set
			{
				this._Data_48 = value;
			}
		}

		public string Data_49
		{
			get
			{
				return this._Data_49;
			}
			set
			{
				this._Data_49 = value;
			}
		}

		public string Data_50
		{
			get
			{
				return this._Data_50;
			}
			set
			{
				this._Data_50 = value;
			}
		}

		public string Data_51
		{
			get
			{
				return this._Data_51;
			}
			set
			{
				this._Data_51 = value;
			}
		}

		public string Data_52
		{
			get
			{
				return this._Data_52;
			}
			set
			{
				this._Data_52 = value;
			}
		}

		public string Data_53
		{
			get
			{
				return this._Data_53;
			}
			set
			{
				this._Data_53 = value;
			}
		}

		public string Data_54
		{
			get
			{
				return this._Data_54;
			}
			set
			{
				this._Data_54 = value;
			}
		}

		public string Data_55
		{
			get
			{
				return this._Data_55;
			}
			set
			{
				this._Data_55 = value;
			}
		}

		public string Data_56
		{
			get
			{
				return this._Data_56;
			}
			set
			{
				this._Data_56 = value;
			}
		}

		public string Data_57
		{
			get
			{
				return this._Data_57;
			}
			set
			{
				this._Data_57 = value;
			}
		}

		public string Data_58
		{
			get
			{
				return this._Data_58;
			}
			set
			{
				this._Data_58 = value;
			}
		}

		public string Data_59
		{
			get
			{
				return this._Data_59;
			}
			set
			{
				this._Data_59 = value;
			}
		}

		public string Data_60
		{
			get
			{
				return this._Data_60;
			}
			set
			{
				this._Data_60 = value;
			}
		}

		public string Data_61
		{
			get
			{
				return this._Data_61;
			}
			set
			{
				this._Data_61 = value;
			}
		}

		public string Data_62
		{
			get
			{
				return this._Data_62;
			}
			set
			{
				this._Data_62 = value;
			}
		}

		public string Data_63
		{
			get
			{
				return this._Data_63;
			}
			set
			{
				this._Data_63 = value;
			}
		}

		public string Data_64
		{
			get
			{
				return this._Data_64;
			}
			set
			{
				this._Data_64 = value;
			}
		}

		public string Data_65
		{
			get
			{
				return this._Data_65;
			}
			set
			{
				this._Data_65 = value;
			}
		}

		public string Data_66
		{
			get
			{
				return this._Data_66;
			}
			set
			{
				this._Data_66 = value;
			}
		}

		public string Data_67
		{
			get
			{
				return this._Data_67;
			}
			set
			{
				this._Data_67 = value;
			}
		}

		public string Data_68
		{
			get
			{
				return this._Data_68;
			}
			set
			{
				this._Data_68 = value;
			}
		}

		public string Data_69
		{
			get
			{
				return this._Data_69;
			}
			set
			{
				this._Data_69 = value;
			}
		}

		public string Data_70
		{
			get
			{
				return this._Data_70;
			}
			set
			{
				this._Data_70 = value;
			}
		}

		public string Data_71
		{
			get
			{
				return this._Data_71;
			}
			set
			{
				this._Data_71 = value;
			}
		}

		public string Data_72
		{
			get
			{
				return this._Data_72;
			}
			set
			{
				this._Data_72 = value;
			}
		}

		public string Data_73
		{
			get
			{
				return this._Data_73;
			}
			set
			{
				this._Data_73 = value;
			}
		}

		public string Data_74
		{
			get
			{
				return this._Data_74;
			}
			set
			{
				this._Data_74 = value;
			}
		}

		public string Data_75
		{
			get
			{
				return this._Data_75;
			}
			set
			{
				this._Data_75 = value;
			}
		}

		public string Data_76
		{
			get
			{
				return this._Data_76;
			}
			set
			{
				this._Data_76 = value;
			}
		}

		public string Data_77
		{
			get
			{
				return this._Data_77;
			}
			set
			{
				this._Data_77 = value;
			}
		}

		public string Data_78
		{
			get
			{
				return this._Data_78;
			}
			set
			{
				this._Data_78 = value;
			}
		}

		public string Data_79
		{
			get
			{
				return this._Data_79;
			}
			set
			{
				this._Data_79 = value;
			}
		}

		/// <summary>
		/// Data_80 is the last numbered property, and nothing here maps a number to a field at run
		/// time, since there is no indexer or array. Code cannot loop over Data_1 to Data_80 by
		/// index without naming each property. A further slot would need both a new field and a new
		/// property.
		/// </summary>
		public string Data_80
		{
			get
			{
				return this._Data_80;
			}
			set
			{
				this._Data_80 = value;
			}
		}

		/// <summary>
		/// The two Chk_Coll_Masquer_onglet_ properties are declared in the reverse order of their
		/// fields, EU before EP, which has no effect on behaviour. Each property reads and writes
		/// only its own field of the same name, so a write to EU never changes EP and the reverse.
		/// </summary>
		public string Chk_Coll_Masquer_onglet_EU
		{
			get
			{
				return this._Chk_Coll_Masquer_onglet_EU;
			}
			set
			{
				this._Chk_Coll_Masquer_onglet_EU = value;
			}
		}

		public string Chk_Coll_Masquer_onglet_EP
		{
			get
			{
				return this._Chk_Coll_Masquer_onglet_EP;
			}
			set
			{
				this._Chk_Coll_Masquer_onglet_EP = value;
			}
		}
	}
}
