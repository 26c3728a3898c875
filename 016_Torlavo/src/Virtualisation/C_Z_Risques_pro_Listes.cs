/*
 * Holds one row of text values: a key, an index, and 101 numbered string slots from Data_0 to
 * Data_100. Each value is exposed through a get/set property that reads and writes its own private
 * field, with no checks or conversion. A public static string sits beside them and is shared by
 * the type rather than stored in each object. There is no constructor, so every value starts as
 * null and stays null until it is set. Nothing in the class fills, validates or relates the values
 * to one another, so callers decide what goes in each slot.
 */
using System;


namespace Torlavo.Virtualisation

{
    /// <summary>
    /// Equals and GetHashCode are not overridden, so instances are compared by reference: two rows
    /// holding identical strings are still distinct objects in a dictionary or a Contains check.
    /// Copying a row means copying each of its 103 instance values, the key, the index and the 101
    /// slots, one by one.
    /// </summary>
    public class C_Z_Risques_pro_Listes
    {
        /// <summary>
        /// Backing store for ClefComposant. It is kept as text, so any key comparison done by
        /// callers is a string comparison, and a difference in case or surrounding spaces makes two
        /// keys differ.
        /// </summary>
        private string _ClefComposant;

        /// <summary>
        /// Backing store for Index. It is a string, not a number, so sorting rows by it orders
        /// text: "10" comes before "9", and "2" comes after "10".
        /// </summary>
        private string _Index;

        /// <summary>
        /// First of 101 slot fields, numbered 0 to 100 inclusive. The number in each field name
        /// matches the property with the same number one to one. There is no array or indexer over
        /// these fields, so slot n can be reached only by naming its property.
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
        /// Slot fields carry no type or meaning beyond their number. A value such as a date or an
        /// amount stays in whatever text form the caller set it, and any parsing happens outside
        /// this class.
        /// </summary>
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
        /// Last slot. The highest number is 100, so a source with more than 101 values has nowhere
        /// in this class to put the extra ones.
        /// </summary>
        private string _Data_100;

        /// <summary>
        /// Being static, a single value lives at type level and is shared by every instance.
        /// Assigning it from one code path changes what every other reader sees, and it stays null
        /// until something assigns it. It is a plain field, not a property, so no code runs when it
        /// is read or written.
        /// </summary>
        public static string Table_Z_RisquesPro_Listes;

        /// <summary>
        /// Returns exactly what was last set, null included. No trimming or defaulting happens here
        /// or in the setter.
        /// </summary>
        public string ClefComposant
        {
            get { return this._ClefComposant; }
            set { this._ClefComposant = value; }
        }

        /// <summary>
        /// The setter accepts any string, as ClefComposant's does, so nothing here stops two rows
        /// from sharing the same Index or holding a non-numeric one.
        /// </summary>
        public string Index
        {
            get { return this._Index; }
            set { this._Index = value; }
        }

        /// <summary>
        /// Data_0 is the first slot, so with zero-based counting slot n holds the (n+1)th value.
        /// For example, Data_9 is the tenth value and Data_100 is the 101st.
        /// </summary>
        public string Data_0
        {
            get { return this._Data_0; }
            set { this._Data_0 = value; }
        }

        public string Data_1
        {
            get { return this._Data_1; }
            set { this._Data_1 = value; }
        }

        public string Data_2
        {
            get { return this._Data_2; }
            set { this._Data_2 = value; }
        }

        public string Data_3
        {
            get { return this._Data_3; }
            set { this._Data_3 = value; }
        }

        public string Data_4
        {
            get { return this._Data_4; }
            set { this._Data_4 = value; }
        }

        public string Data_5
        {
            get { return this._Data_5; }
            set { this._Data_5 = value; }
        }

        public string Data_6
        {
            get { return this._Data_6; }
            set { this._Data_6 = value; }
        }

        public string Data_7
        {
            get { return this._Data_7; }
            set { this._Data_7 = value; }
        }

        public string Data_8
        {
            get { return this._Data_8; }
            set { this._Data_8 = value; }
        }

        public string Data_9
        {
            get { return this._Data_9; }
            set { this._Data_9 = value; }
        }

        public string Data_10
        {
            get { return this._Data_10; }
            set { this._Data_10 = value; }
        }

        public string Data_11
        {
            get { return this._Data_11; }
            set { this._Data_11 = value; }
        }

        public string Data_12
        {
            get { return this._Data_12; }
            set { this._Data_12 = value; }
        }

        public string Data_13
        {
            get { return this._Data_13; }
            set { this._Data_13 = value; }
        }

        public string Data_14
        {
            get { return this._Data_14; }
            set { this._Data_14 = value; }
        }

        public string Data_15
        {
            get { return this._Data_15; }
            set { this._Data_15 = value; }
        }

        public string Data_16
        {
            get { return this._Data_16; }
            set { this._Data_16 = value; }
        }

        public string Data_17
        {
            get { return this._Data_17; }
            set { this._Data_17 = value; }
        }

        public string Data_18
        {
            get { return this._Data_18; }
            set { this._Data_18 = value; }
        }

        public string Data_19
        {
            get { return this._Data_19; }
            set { this._Data_19 = value; }
        }

        public string Data_20
        {
            get { return this._Data_20; }
            set { this._Data_20 = value; }
        }

        public string Data_21
        {
            get { return this._Data_21; }
            set { this._Data_21 = value; }
        }

        public string Data_22
        {
            get { return this._Data_22; }
            set { this._Data_22 = value; }
        }

        public string Data_23
        {
            get { return this._Data_23; }
            set { this._Data_23 = value; }
        }

        public string Data_24
        {
            get { return this._Data_24; }
            set { this._Data_24 = value; }
        }

        public string Data_25
        {
            get { return this._Data_25; }
            set { this._Data_25 = value; }
        }

        public string Data_26
        {
            get { return this._Data_26; }
            set { this._Data_26 = value; }
        }

        public string Data_27
        {
            get { return this._Data_27; }
            set { this._Data_27 = value; }
        }

        public string Data_28
        {
            get { return this._Data_28; }
            set { this._Data_28 = value; }
        }

        public string Data_29
        {
            get { return this._Data_29; }
            set { this._Data_29 = value; }
        }

        public string Data_30
        {
            get { return this._Data_30; }
            set { this._Data_30 = value; }
        }

        public string Data_31
        {
            get { return this._Data_31; }
            set { this._Data_31 = value; }
        }

        public string Data_32
        {
            get { return this._Data_32; }
            set { this._Data_32 = value; }
        }

        public string Data_33
        {
            get { return this._Data_33; }
            set { this._Data_33 = value; }
        }

        public string Data_34
        {
            get { return this._Data_34; }
            set { this._Data_34 = value; }
        }

        public string Data_35
        {
            get { return this._Data_35; }
            set { this._Data_35 = value; }
        }

        public string Data_36
        {
            get { return this._Data_36; }
            set { this._Data_36 = value; }
        }

        public string Data_37
        {
            get { return this._Data_37; }
            set { this._Data_37 = value; }
        }

        public string Data_38
        {
            get { return this._Data_38; }
            set { this._Data_38 = value; }
        }

        public string Data_39
        {
            get { return this._Data_39; }
            set { this._Data_39 = value; }
        }

        public string Data_40
        {
            get { return this._Data_40; }
            set { this._Data_40 = value; }
        }

        public string Data_41
        {
            get { return this._Data_41; }
            set { this._Data_41 = value; }
        }

        public string Data_42
        {
            get { return this._Data_42; }
            set { this._Data_42 = value; }
        }

        public string Data_43
        {
            get { return this._Data_43; }
            set { this._Data_43 = value; }
        }

        public string Data_44
        {
            get { return this._Data_44; }
            set { this._Data_44 = value; }
        }

        public string Data_45
        {
            get { return this._Data_45; }
            set { this._Data_45 = value; }
        }

        public string Data_46
        {
            get { return this._Data_46; }
            set { this._Data_46 = value; }
        }

        public string Data_47
        {
            get { return this._Data_47; }
            set { this._Data_47 = value; }
        }

        public string Data_48
        {
            get { return this._Data_48; }
            set { this._Data_48 = value; }
        }

        public string Data_49
        {
            get { return this._Data_49; }
            set { this._Data_49 = value; }
        }

        /// <summary>
        /// Every Data property follows this shape: the getter returns the field and the setter
        /// overwrites it. Setting a slot twice keeps only the second value, and reading a slot that
        /// was never set yields null rather than an empty string.
        /// </summary>
        public string Data_50
        {
            get { return this._Data_50; }
            set { this._Data_50 = value; }
        }

        public string Data_51
        {
            get { return this._Data_51; }
            set { this._Data_51 = value; }
        }

        public string Data_52
        {
            get { return this._Data_52; }
            set { this._Data_52 = value; }
        }

        public string Data_53
        {
            get { return this._Data_53; }
            set { this._Data_53 = value; }
        }

        public string Data_54
        {
            get { return this._Data_54; }
            set { this._Data_54 = value; }
        }

        public string Data_55
        {
            get { return this._Data_55; }
            set { this._Data_55 = value; }
        }

        public string Data_56
        {
            get { return this._Data_56; }
            set { this._Data_56 = value; }
        }

        public string Data_57
        {
            get { return this._Data_57; }
            set { this._Data_57 = value; }
        }

        public string Data_58
        {
            get { return this._Data_58; }
            set { this._Data_58 = value; }
        }

        public string Data_59
        {
            get { return this._Data_59; }
            set { this._Data_59 = value; }
        }

        public string Data_60
        {
            get { return this._Data_60; }
            set { this._Data_60 = value; }
        }

        public string Data_61
        {
            get { return this._Data_61; }
            set { this._Data_61 = value; }
        }

        public string Data_62
        {
            get { return this._Data_62; }
            set { this._Data_62 = value; }
        }

        public string Data_63
        {
            get { return this._Data_63; }
            set { this._Data_63 = value; }
        }

        public string Data_64
        {
            get { return this._Data_64; }
            set { this._Data_64 = value; }
        }

        public string Data_65
        {
            get { return this._Data_65; }
            set { this._Data_65 = value; }
        }

        public string Data_66
        {
            get { return this._Data_66; }
            set { this._Data_66 = value; }
        }

        public string Data_67
        {
            get { return this._Data_67; }
            set { this._Data_67 = value; }
        }

        public string Data_68
        {
            get { return this._Data_68; }
            set { this._Data_68 = value; }
        }

        public string Data_69
        {
            get { return this._Data_69; }
            set { this._Data_69 = value; }
        }

        public string Data_70
        {
            get { return this._Data_70; }
            set { this._Data_70 = value; }
        }

        public string Data_71
        {
            get { return this._Data_71; }
            set { this._Data_71 = value; }
        }

        public string Data_72
        {
            get { return this._Data_72; }
            set { this._Data_72 = value; }
        }

        public string Data_73
        {
            get { return this._Data_73; }
            set { this._Data_73 = value; }
        }

        public string Data_74
        {
            get { return this._Data_74; }
            set { this._Data_74 = value; }
        }

        public string Data_75
        {
            get { return this._Data_75; }
            set { this._Data_75 = value; }
        }

        public string Data_76
        {
            get { return this._Data_76; }
            set { this._Data_76 = value; }
        }

        public string Data_77
        {
            get { return this._Data_77; }
            set { this._Data_77 = value; }
        }

        public string Data_78
        {
            get { return this._Data_78; }
            set { this._Data_78 = value; }
        }

        public string Data_79
        {
            get { return this._Data_79; }
            set { this._Data_79 = value; }
        }

        public string Data_80
        {
            get { return this._Data_80; }
            set { this._Data_80 = value; }
        }

        public string Data_81
        {
            get { return this._Data_81; }
            set { this._Data_81 = value; }
        }

        public string Data_82
        {
            get { return this._Data_82; }
            set { this._Data_82 = value; }
        }

        public string Data_83
        {
            get { return this._Data_83; }
            set { this._Data_83 = value; }
        }

        public string Data_84
        {
            get { return this._Data_84; }
            set { this._Data_84 = value; }
        }

        public string Data_85
        {
            get { return this._Data_85; }
            set { this._Data_85 = value; }
        }

        public string Data_86
        {
            get { return this._Data_86; }
            set { this._Data_86 = value; }
        }

        public string Data_87
        {
            get { return this._Data_87; }
            set { this._Data_87 = value; }
        }

        public string Data_88
        {
            get { return this._Data_88; }
            set { this._Data_88 = value; }
        }

        public string Data_89
        {
            get { return this._Data_89; }
            set { this._Data_89 = value; }
        }

        public string Data_90
        {
            get { return this._Data_90; }
            set { this._Data_90 = value; }
        }

        public string Data_91
        {
            get { return this._Data_91; }
            set { this._Data_91 = value; }
        }

        public string Data_92
        {
            get { return this._Data_92; }
            set { this._Data_92 = value; }
        }

        public string Data_93
        {
            get { return this._Data_93; }
            set { this._Data_93 = value; }
        }

        public string Data_94
        {
            get { return this._Data_94; }
            set { this._Data_94 = value; }
        }

        public string Data_95
        {
            get { return this._Data_95; }
            set { this._Data_95 = value; }
        }

        public string Data_96
        {
            get { return this._Data_96; }
            set { this._Data_96 = value; }
        }

        public string Data_97
        {
            get { return this._Data_97; }
            set { this._Data_97 = value; }
        }

        public string Data_98
        {
            get { return this._Data_98; }
            set { this._Data_98 = value; }
        }

        public string Data_99
        {
            get { return this._Data_99; }
            set { this._Data_99 = value; }
        }

        /// <summary>
        /// A slot beyond this one would need both a new private field and a new property, because
        /// each property is bound to its own field by name.
        /// </summary>
        public string Data_100
        {
            get { return this._Data_100; }
            set { this._Data_100 = value; }
        }
    }
}
