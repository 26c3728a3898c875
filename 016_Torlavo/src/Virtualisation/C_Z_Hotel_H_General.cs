/*
 * Holds up to one hundred independent string slots plus two further strings, a result and an
 * exemption list, as a mutable record that other code fills in and reads back. Each public
 * property reads or writes exactly one private field. None of them validates, trims, converts or
 * raises an event. Nothing in the class combines the segments, derives the result from them or
 * checks them against the exemption list, so callers must keep any such relation themselves. No
 * call order is required: any property can be read or written at any time after construction.
 */
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
	/// <summary>
	/// No constructor or field initializer is declared, so a new instance has every field null. A
	/// caller that reads a segment it never set gets null, not an empty string, and must handle
	/// that before calling string members on the value.
	/// </summary>
	public class C_Z_Hotel_H_General
	{
		/// <summary>
		/// Backing field for Segment1. The fields from here through _Data_100 pair one to one with
		/// Segment1 through Segment100 by the same number. Renumbering either side without the
		/// other quietly points a property at a different slot.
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
		/// Last numbered slot. The class offers no indexed or looped access to the segments, so
		/// adding a 101st value needs both a new field and a new property.
		/// </summary>
		private string _Data_100;

		/// <summary>
		/// Holds whatever string was last assigned through resultat. The class never writes it
		/// itself, so it stays null until a caller sets it.
		/// </summary>
		private string _resultat;

		/// <summary>
		/// Kept apart from the numbered fields. Storing a value here changes nothing that any
		/// Segment property returns.
		/// </summary>
		private string _GENERAL_hotel_liste_des_exempltions;

		/// <summary>
		/// Plain pass-through to _resultat. Null and empty strings are accepted, and the next read
		/// returns them unchanged.
		/// </summary>
		public string resultat
		{
			get
			{
				return _resultat;
			}
			set
			{
				_resultat = value;
			}
		}

		/// <summary>
		/// Stores the exemption list as one opaque string. The class never splits, parses or
		/// compares it, so its format is whatever the code writing it and the code reading it agree
		/// on.
		/// </summary>
		public string GENERAL_hotel_liste_des_exempltions
		{
			get
			{
				return _GENERAL_hotel_liste_des_exempltions;
			}
			set
			{
				_GENERAL_hotel_liste_des_exempltions = value;
			}
		}

		/// <summary>
		/// Reads and writes _Data_1 only. For example, setting Segment1 to "A" and then Segment2 to
		/// "B" leaves Segment1 returning "A". Each segment is isolated from its neighbours.
		/// </summary>
		public string Segment1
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

		public string Segment2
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

		public string Segment3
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

		public string Segment4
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

		public string Segment5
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

		public string Segment6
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

		public string Segment7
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

		public string Segment8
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

		public string Segment9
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

		public string Segment10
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

		public string Segment11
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

		public string Segment12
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

		public string Segment13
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

		public string Segment14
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

		public string Segment15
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

		public string Segment16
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

		public string Segment17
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

		public string Segment18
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

		public string Segment19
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

		public string Segment20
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

		public string Segment21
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

		public string Segment22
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

		public string Segment23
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

		public string Segment24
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

		public string Segment25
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

		public string Segment26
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

		public string Segment27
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

		public string Segment28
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

		public string Segment29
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

		public string Segment30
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

		public string Segment31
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

		public string Segment32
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

		public string Segment33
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

		public string Segment34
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

		public string Segment35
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

		public string Segment36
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

		public string Segment37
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

		public string Segment38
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

		public string Segment39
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

		public string Segment40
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

		public string Segment41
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

		public string Segment42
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

		public string Segment43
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

		public string Segment44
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

		public string Segment45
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

		public string Segment46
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

		public string Segment47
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

		public string Segment48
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

		public string Segment49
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
		/// Like every SegmentN property, the setter stores the string reference it is given.
		/// Reassigning the caller's variable afterwards does not change what this property returns,
		/// because strings are immutable and only the field is read.
		/// </summary>
		public string Segment50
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

		public string Segment51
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

		public string Segment52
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

		public string Segment53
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

		public string Segment54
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

		public string Segment55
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

		public string Segment56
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

		public string Segment57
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

		public string Segment58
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

		public string Segment59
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

		public string Segment60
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

		public string Segment61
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

		public string Segment62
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

		public string Segment63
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

		public string Segment64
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

		public string Segment65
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

		public string Segment66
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

		public string Segment67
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

		public string Segment68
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

		public string Segment69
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

		public string Segment70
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

		public string Segment71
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

		public string Segment72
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

		public string Segment73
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

		public string Segment74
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

		public string Segment75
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

		public string Segment76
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

		public string Segment77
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

		public string Segment78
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

		public string Segment79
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

		public string Segment80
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

		public string Segment81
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

		public string Segment82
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

		public string Segment83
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

		public string Segment84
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

		public string Segment85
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

		public string Segment86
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

		public string Segment87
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

		public string Segment88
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

		public string Segment89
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

		public string Segment90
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

		public string Segment91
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

		public string Segment92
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

		public string Segment93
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

		public string Segment94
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

		public string Segment95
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

		public string Segment96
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

		public string Segment97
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

		public string Segment98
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

		public string Segment99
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
		/// Maps to _Data_100, the highest slot. Repeated writes overwrite rather than append.
		/// Setting it to "x" and then "y" makes the next read return "y", and the earlier value is
		/// not kept anywhere in the class.
		/// </summary>
		public string Segment100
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
