/*
 * Holds a flat record of string values in numbered slots: 0, 1 to 93, 100 to 150 and 201 to 206,
 * 151 in all. Each slot is a public read-write property with no logic of its own. The class has no
 * methods and no explicit constructor, so a new instance starts with every property null. Callers
 * may fill and read the slots in any order. Private string fields with the same numbers are
 * declared next to the properties.
 */
using System;
using System.Windows.Forms;
using  VIBlend.Utilities;
using System.Data.SqlTypes;
using Microsoft.VisualBasic;
using Torlavo.Virtualisation;



namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Only the parameterless default constructor exists, so an instance is made empty and filled
    /// one property at a time. No setter checks or converts its value, so a get after a set returns
    /// the same reference that was assigned.
    /// </summary>
    public class C_Z_Robien_General
    {

		/// <summary>
		/// Private fields _Data_1 to _Data_93 follow the numbering of the public properties below.
		/// They have no initializer, so each holds null until it is assigned.
		/// </summary>
		System.String _Data_1;
		System.String _Data_2;
		System.String _Data_3;
		System.String _Data_4;
		System.String _Data_5;
		System.String _Data_6;
		System.String _Data_7;
		System.String _Data_8;
		System.String _Data_9;
		System.String _Data_10;
		System.String _Data_11;
		System.String _Data_12;
		System.String _Data_13;
		System.String _Data_14;
		System.String _Data_15;
		System.String _Data_16;
		System.String _Data_17;
		System.String _Data_18;
		System.String _Data_19;
		System.String _Data_20;
		System.String _Data_21;
		System.String _Data_22;
		System.String _Data_23;
		System.String _Data_24;
		System.String _Data_25;
		System.String _Data_26;
		System.String _Data_27;
		System.String _Data_28;
		System.String _Data_29;
		System.String _Data_30;
		System.String _Data_31;
		System.String _Data_32;
		System.String _Data_33;
		System.String _Data_34;
		System.String _Data_35;
		System.String _Data_36;
		System.String _Data_37;
		System.String _Data_38;
		System.String _Data_39;
		System.String _Data_40;
		System.String _Data_41;
		System.String _Data_42;
		System.String _Data_43;
		System.String _Data_44;
		System.String _Data_45;
		System.String _Data_46;
		System.String _Data_47;
		System.String _Data_48;
		System.String _Data_49;
		System.String _Data_50;
		System.String _Data_51;
		System.String _Data_52;
		System.String _Data_53;
		System.String _Data_54;
		System.String _Data_55;
		System.String _Data_56;
		System.String _Data_57;
		System.String _Data_58;
		System.String _Data_59;
		System.String _Data_60;
		System.String _Data_61;
		System.String _Data_62;
		System.String _Data_63;
		System.String _Data_64;
		System.String _Data_65;
		System.String _Data_66;
		System.String _Data_67;
		System.String _Data_68;
		System.String _Data_69;
		System.String _Data_70;
		System.String _Data_71;
		System.String _Data_72;
		System.String _Data_73;
		System.String _Data_74;
		System.String _Data_75;
		System.String _Data_76;
		System.String _Data_77;
		System.String _Data_78;
		System.String _Data_79;
		System.String _Data_80;
		System.String _Data_81;
		System.String _Data_82;
		System.String _Data_83;
		System.String _Data_84;
		System.String _Data_85;
		System.String _Data_86;
		System.String _Data_87;
		System.String _Data_88;
		System.String _Data_89;
		System.String _Data_90;
		System.String _Data_91;
		System.String _Data_92;
		System.String _Data_93;
		/// <summary>
		/// The numbering jumps from 93 to 201 here. Of the numbers from 94 to 200, only 100 to 150,
		/// declared in the next block, exist as members. A member name built from any other number
		/// in that range matches nothing in this class.
		/// </summary>
		System.String _Data_201;
		System.String _Data_202;
		System.String _Data_203;
		System.String _Data_204;
		System.String _Data_205;
		System.String _Data_206;

		/// <summary>
		/// _Data_0 and _Data_100 to _Data_150 form a second block declared after the 201 to 206
		/// group. Declaration order therefore differs from numeric order: for example, _Data_206 is
		/// declared before _Data_0.
		/// </summary>
		System.String _Data_0;
		System.String _Data_100;
		System.String _Data_101;
		System.String _Data_102;
		System.String _Data_103;
		System.String _Data_104;
		System.String _Data_105;
		System.String _Data_106;
		System.String _Data_107;
		System.String _Data_108;
		System.String _Data_109;
		System.String _Data_110;
		System.String _Data_111;
		System.String _Data_112;
		System.String _Data_113;
		System.String _Data_114;
		System.String _Data_115;
		System.String _Data_116;
		System.String _Data_117;
		System.String _Data_118;
		System.String _Data_119;
		System.String _Data_120;
		System.String _Data_121;
		System.String _Data_122;
		System.String _Data_123;
		System.String _Data_124;
		System.String _Data_125;
		System.String _Data_126;
		System.String _Data_127;
		System.String _Data_128;
		System.String _Data_129;
		System.String _Data_130;
		System.String _Data_131;
		System.String _Data_132;
		System.String _Data_133;
		System.String _Data_134;
		System.String _Data_135;
		System.String _Data_136;
		System.String _Data_137;
		System.String _Data_138;
		System.String _Data_139;
		System.String _Data_140;
		System.String _Data_141;
		System.String _Data_142;
		System.String _Data_143;
		System.String _Data_144;
		System.String _Data_145;
		System.String _Data_146;
		System.String _Data_147;
		System.String _Data_148;
		System.String _Data_149;
		System.String _Data_150;
		/// <summary>
		/// Every property is auto-implemented with a public getter and setter, so any caller can
		/// overwrite any slot at any time. Setting one slot leaves all the others unchanged. On a
		/// fresh instance, setting Data_5 to "x" and then reading Data_5 gives "x", while Data_6
		/// still reads null.
		/// </summary>
		public System.String Data_1 { get; set; }
		public System.String Data_2 { get; set; }
		public System.String Data_3 { get; set; }
		public System.String Data_4 { get; set; }
		public System.String Data_5 { get; set; }
		public System.String Data_6 { get; set; }
		public System.String Data_7 { get; set; }
		public System.String Data_8 { get; set; }
		public System.String Data_9 { get; set; }
		public System.String Data_10 { get; set; }
		public System.String Data_11 { get; set; }
		public System.String Data_12 { get; set; }
		public System.String Data_13 { get; set; }
		public System.String Data_14 { get; set; }
		public System.String Data_15 { get; set; }
		public System.String Data_16 { get; set; }
		public System.String Data_17 { get; set; }
		public System.String Data_18 { get; set; }
		public System.String Data_19 { get; set; }
		public System.String Data_20 { get; set; }
		public System.String Data_21 { get; set; }
		public System.String Data_22 { get; set; }
		public System.String Data_23 { get; set; }
		public System.String Data_24 { get; set; }
		public System.String Data_25 { get; set; }
		public System.String Data_26 { get; set; }
		public System.String Data_27 { get; set; }
		public System.String Data_28 { get; set; }
		public System.String Data_29 { get; set; }
		public System.String Data_30 { get; set; }
		public System.String Data_31 { get; set; }
		public System.String Data_32 { get; set; }
		public System.String Data_33 { get; set; }
		public System.String Data_34 { get; set; }
		public System.String Data_35 { get; set; }
		public System.String Data_36 { get; set; }
		public System.String Data_37 { get; set; }
		public System.String Data_38 { get; set; }
		public System.String Data_39 { get; set; }
		public System.String Data_40 { get; set; }
		public System.String Data_41 { get; set; }
		public System.String Data_42 { get; set; }
		public System.String Data_43 { get; set; }
		public System.String Data_44 { get; set; }
		public System.String Data_45 { get; set; }
		public System.String Data_46 { get; set; }
		public System.String Data_47 { get; set; }
		public System.String Data_48 { get; set; }
		public System.String Data_49 { get; set; }
		public System.String Data_50 { get; set; }
		public System.String Data_51 { get; set; }
		public System.String Data_52 { get; set; }
		public System.String Data_53 { get; set; }
		public System.String Data_54 { get; set; }
		public System.String Data_55 { get; set; }
		public System.String Data_56 { get; set; }
		public System.String Data_57 { get; set; }
		public System.String Data_58 { get; set; }
		public System.String Data_59 { get; set; }
		public System.String Data_60 { get; set; }
		public System.String Data_61 { get; set; }
		public System.String Data_62 { get; set; }
		public System.String Data_63 { get; set; }
		public System.String Data_64 { get; set; }
		public System.String Data_65 { get; set; }
		public System.String Data_66 { get; set; }
		public System.String Data_67 { get; set; }
		public System.String Data_68 { get; set; }
		public System.String Data_69 { get; set; }
		public System.String Data_70 { get; set; }
		public System.String Data_71 { get; set; }
		public System.String Data_72 { get; set; }
		public System.String Data_73 { get; set; }
		public System.String Data_74 { get; set; }
		public System.String Data_75 { get; set; }
		public System.String Data_76 { get; set; }
		public System.String Data_77 { get; set; }
		public System.String Data_78 { get; set; }
		public System.String Data_79 { get; set; }
		public System.String Data_80 { get; set; }
		public System.String Data_81 { get; set; }
		public System.String Data_82 { get; set; }
		public System.String Data_83 { get; set; }
		public System.String Data_84 { get; set; }
		public System.String Data_85 { get; set; }
		public System.String Data_86 { get; set; }
		public System.String Data_87 { get; set; }
		public System.String Data_88 { get; set; }
		public System.String Data_89 { get; set; }
		public System.String Data_90 { get; set; }
		public System.String Data_91 { get; set; }
		public System.String Data_92 { get; set; }
		public System.String Data_93 { get; set; }
		/// <summary>
		/// Data_201 to Data_206 follow Data_93 directly. A loop over the numbers 1 to 206 meets 150
		/// existing properties and 56 names with no property: 94 to 99 (six) and 151 to 200
		/// (fifty).
		/// </summary>
		public System.String Data_201 { get; set; }
		public System.String Data_202 { get; set; }
		public System.String Data_203 { get; set; }
		public System.String Data_204 { get; set; }
		public System.String Data_205 { get; set; }
		public System.String Data_206 { get; set; }

		/// <summary>
		/// Data_0 opens the second property block and sits with Data_100 to Data_150 rather than
		/// before Data_1. It behaves like every other slot and starts as null.
		/// </summary>
		public System.String Data_0 { get; set; }
		public System.String Data_100 { get; set; }
		public System.String Data_101 { get; set; }
		public System.String Data_102 { get; set; }
		public System.String Data_103 { get; set; }
		public System.String Data_104 { get; set; }
		public System.String Data_105 { get; set; }
		public System.String Data_106 { get; set; }
		public System.String Data_107 { get; set; }
		public System.String Data_108 { get; set; }
		public System.String Data_109 { get; set; }
		public System.String Data_110 { get; set; }
		public System.String Data_111 { get; set; }
		public System.String Data_112 { get; set; }
		public System.String Data_113 { get; set; }
		public System.String Data_114 { get; set; }
		public System.String Data_115 { get; set; }
		public System.String Data_116 { get; set; }
		public System.String Data_117 { get; set; }
		public System.String Data_118 { get; set; }
		public System.String Data_119 { get; set; }
		public System.String Data_120 { get; set; }
		public System.String Data_121 { get; set; }
		public System.String Data_122 { get; set; }
		public System.String Data_123 { get; set; }
		public System.String Data_124 { get; set; }
		public System.String Data_125 { get; set; }
		public System.String Data_126 { get; set; }
		public System.String Data_127 { get; set; }
		public System.String Data_128 { get; set; }
		public System.String Data_129 { get; set; }
		public System.String Data_130 { get; set; }
		public System.String Data_131 { get; set; }
		public System.String Data_132 { get; set; }
		public System.String Data_133 { get; set; }
		public System.String Data_134 { get; set; }
		public System.String Data_135 { get; set; }
		public System.String Data_136 { get; set; }
		public System.String Data_137 { get; set; }
		public System.String Data_138 { get; set; }
		public System.String Data_139 { get; set; }
		public System.String Data_140 { get; set; }
		public System.String Data_141 { get; set; }
		public System.String Data_142 { get; set; }
		public System.String Data_143 { get; set; }
		public System.String Data_144 { get; set; }
		public System.String Data_145 { get; set; }
		public System.String Data_146 { get; set; }
		public System.String Data_147 { get; set; }
		public System.String Data_148 { get; set; }
		public System.String Data_149 { get; set; }
		/// <summary>
		/// Data_150 is the highest number in the 100 block. The stored text has no limit, so each
		/// slot may hold null, an empty string or a string of any length. Comparisons and copies
		/// made by callers need to allow for all three.
		/// </summary>
		public System.String Data_150 { get; set; }

    }
}
