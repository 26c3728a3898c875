/*
 * Holds one string key and one hundred independent string values, DataSlot1 through DataSlot100,
 * and does nothing beyond storing and returning what callers assign. Each public property reads
 * and writes its own private field directly, so slots share no state, nothing is validated and
 * calls can come in any order. A new instance starts with the key and every slot set to null.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Mutable container with no constructor, methods or equality override. Two instances holding
    /// the same strings are still distinct objects under default reference comparison.
    /// </summary>
    public class C_Z_Hotel_M_Surfaces
    {
        /// <summary>
        /// Backing field for ClefComposant. It stays null until assigned, since the class declares
        /// no initialiser or constructor.
        /// </summary>
        private string _ClefComposant;
        /// <summary>
        /// Stores whatever is assigned, including null or an empty string, without trimming or
        /// checks, and returns that same reference on read.
        /// </summary>
        public string ClefComposant { get { return _ClefComposant; } set { _ClefComposant = value; } }

        /// <summary>
        /// The slot fields follow one pattern: field _Data_N backs property DataSlotN, numbered
        /// from 1. So DataSlot1 maps to _Data_1 and DataSlot100 to _Data_100, and there is no slot
        /// 0.
        /// </summary>
        private string _Data_1;
        /// <summary>
        /// Like every slot property, a plain pass-through accessor. Assigning "x" to DataSlot1 and
        /// reading it back yields "x", and no other slot changes.
        /// </summary>
        public string DataSlot1 { get { return _Data_1; } set { _Data_1 = value; } }
        private string _Data_2;
        public string DataSlot2 { get { return _Data_2; } set { _Data_2 = value; } }
        private string _Data_3;
        public string DataSlot3 { get { return _Data_3; } set { _Data_3 = value; } }
        private string _Data_4;
        public string DataSlot4 { get { return _Data_4; } set { _Data_4 = value; } }
        private string _Data_5;
        public string DataSlot5 { get { return _Data_5; } set { _Data_5 = value; } }
        private string _Data_6;
        public string DataSlot6 { get { return _Data_6; } set { _Data_6 = value; } }
        private string _Data_7;
        public string DataSlot7 { get { return _Data_7; } set { _Data_7 = value; } }
        private string _Data_8;
        public string DataSlot8 { get { return _Data_8; } set { _Data_8 = value; } }
        private string _Data_9;
        public string DataSlot9 { get { return _Data_9; } set { _Data_9 = value; } }
        private string _Data_10;
        /// <summary>
        /// The slots are separate properties rather than an array or indexer. Code that picks a
        /// slot by number, for example slot 10, has to name DataSlot10 explicitly. Changing how
        /// many slots exist means adding or removing field and property pairs.
        /// </summary>
        public string DataSlot10 { get { return _Data_10; } set { _Data_10 = value; } }
        private string _Data_11;
        public string DataSlot11 { get { return _Data_11; } set { _Data_11 = value; } }
        private string _Data_12;
        public string DataSlot12 { get { return _Data_12; } set { _Data_12 = value; } }
        private string _Data_13;
        public string DataSlot13 { get { return _Data_13; } set { _Data_13 = value; } }
        private string _Data_14;
        public string DataSlot14 { get { return _Data_14; } set { _Data_14 = value; } }
        private string _Data_15;
        public string DataSlot15 { get { return _Data_15; } set { _Data_15 = value; } }
        private string _Data_16;
        public string DataSlot16 { get { return _Data_16; } set { _Data_16 = value; } }
        private string _Data_17;
        public string DataSlot17 { get { return _Data_17; } set { _Data_17 = value; } }
        private string _Data_18;
        public string DataSlot18 { get { return _Data_18; } set { _Data_18 = value; } }
        private string _Data_19;
        public string DataSlot19 { get { return _Data_19; } set { _Data_19 = value; } }
        private string _Data_20;
        public string DataSlot20 { get { return _Data_20; } set { _Data_20 = value; } }
        private string _Data_21;
        /// <summary>
        /// Null and an empty string are kept distinct. A slot never set reads null, while one set
        /// to "" reads "", so callers that treat both as blank must check for each.
        /// </summary>
        public string DataSlot21 { get { return _Data_21; } set { _Data_21 = value; } }
        private string _Data_22;
        public string DataSlot22 { get { return _Data_22; } set { _Data_22 = value; } }
        private string _Data_23;
        public string DataSlot23 { get { return _Data_23; } set { _Data_23 = value; } }
        private string _Data_24;
        public string DataSlot24 { get { return _Data_24; } set { _Data_24 = value; } }
        private string _Data_25;
        public string DataSlot25 { get { return _Data_25; } set { _Data_25 = value; } }
        private string _Data_26;
        public string DataSlot26 { get { return _Data_26; } set { _Data_26 = value; } }
        private string _Data_27;
        public string DataSlot27 { get { return _Data_27; } set { _Data_27 = value; } }
        private string _Data_28;
        public string DataSlot28 { get { return _Data_28; } set { _Data_28 = value; } }
        private string _Data_29;
        public string DataSlot29 { get { return _Data_29; } set { _Data_29 = value; } }
        private string _Data_30;
        public string DataSlot30 { get { return _Data_30; } set { _Data_30 = value; } }
        private string _Data_31;
        public string DataSlot31 { get { return _Data_31; } set { _Data_31 = value; } }
        private string _Data_32;
        public string DataSlot32 { get { return _Data_32; } set { _Data_32 = value; } }
        private string _Data_33;
        public string DataSlot33 { get { return _Data_33; } set { _Data_33 = value; } }
        private string _Data_34;
        public string DataSlot34 { get { return _Data_34; } set { _Data_34 = value; } }
        private string _Data_35;
        public string DataSlot35 { get { return _Data_35; } set { _Data_35 = value; } }
        private string _Data_36;
        public string DataSlot36 { get { return _Data_36; } set { _Data_36 = value; } }
        private string _Data_37;
        public string DataSlot37 { get { return _Data_37; } set { _Data_37 = value; } }
        private string _Data_38;
        public string DataSlot38 { get { return _Data_38; } set { _Data_38 = value; } }
        private string _Data_39;
        public string DataSlot39 { get { return _Data_39; } set { _Data_39 = value; } }
        private string _Data_40;
        public string DataSlot40 { get { return _Data_40; } set { _Data_40 = value; } }
        private string _Data_41;
        public string DataSlot41 { get { return _Data_41; } set { _Data_41 = value; } }
        private string _Data_42;
        public string DataSlot42 { get { return _Data_42; } set { _Data_42 = value; } }
        private string _Data_43;
        public string DataSlot43 { get { return _Data_43; } set { _Data_43 = value; } }
        private string _Data_44;
        public string DataSlot44 { get { return _Data_44; } set { _Data_44 = value; } }
        private string _Data_45;
        public string DataSlot45 { get { return _Data_45; } set { _Data_45 = value; } }
        private string _Data_46;
        /// <summary>
        /// Reads hand back the stored string reference. Because .NET strings are immutable, a
        /// caller cannot alter a slot's content through the value it reads; only assigning the
        /// property replaces it.
        /// </summary>
        public string DataSlot46 { get { return _Data_46; } set { _Data_46 = value; } }
        private string _Data_47;
        public string DataSlot47 { get { return _Data_47; } set { _Data_47 = value; } }
        private string _Data_48;
        public string DataSlot48 { get { return _Data_48; } set { _Data_48 = value; } }
        private string _Data_49;
        public string DataSlot49 { get { return _Data_49; } set { _Data_49 = value; } }
        private string _Data_50;
        public string DataSlot50 { get { return _Data_50; } set { _Data_50 = value; } }
        private string _Data_51;
        public string DataSlot51 { get { return _Data_51; } set { _Data_51 = value; } }
        private string _Data_52;
        public string DataSlot52 { get { return _Data_52; } set { _Data_52 = value; } }
        private string _Data_53;
        public string DataSlot53 { get { return _Data_53; } set { _Data_53 = value; } }
        private string _Data_54;
        public string DataSlot54 { get { return _Data_54; } set { _Data_54 = value; } }
        private string _Data_55;
        public string DataSlot55 { get { return _Data_55; } set { _Data_55 = value; } }
        private string _Data_56;
        public string DataSlot56 { get { return _Data_56; } set { _Data_56 = value; } }
        private string _Data_57;
        public string DataSlot57 { get { return _Data_57; } set { _Data_57 = value; } }
        private string _Data_58;
        public string DataSlot58 { get { return _Data_58; } set { _Data_58 = value; } }
        private string _Data_59;
        public string DataSlot59 { get { return _Data_59; } set { _Data_59 = value; } }
        private string _Data_60;
        public string DataSlot60 { get { return _Data_60; } set { _Data_60 = value; } }
        private string _Data_61;
        public string DataSlot61 { get { return _Data_61; } set { _Data_61 = value; } }
        private string _Data_62;
        public string DataSlot62 { get { return _Data_62; } set { _Data_62 = value; } }
        private string _Data_63;
        public string DataSlot63 { get { return _Data_63; } set { _Data_63 = value; } }
        private string _Data_64;
        public string DataSlot64 { get { return _Data_64; } set { _Data_64 = value; } }
        private string _Data_65;
        public string DataSlot65 { get { return _Data_65; } set { _Data_65 = value; } }
        private string _Data_66;
        public string DataSlot66 { get { return _Data_66; } set { _Data_66 = value; } }
        private string _Data_67;
        public string DataSlot67 { get { return _Data_67; } set { _Data_67 = value; } }
        private string _Data_68;
        public string DataSlot68 { get { return _Data_68; } set { _Data_68 = value; } }
        private string _Data_69;
        public string DataSlot69 { get { return _Data_69; } set { _Data_69 = value; } }
        private string _Data_70;
        public string DataSlot70 { get { return _Data_70; } set { _Data_70 = value; } }
        private string _Data_71;
        public string DataSlot71 { get { return _Data_71; } set { _Data_71 = value; } }
        private string _Data_72;
        public string DataSlot72 { get { return _Data_72; } set { _Data_72 = value; } }
        private string _Data_73;
        public string DataSlot73 { get { return _Data_73; } set { _Data_73 = value; } }
        private string _Data_74;
        public string DataSlot74 { get { return _Data_74; } set { _Data_74 = value; } }
        private string _Data_75;
        public string DataSlot75 { get { return _Data_75; } set { _Data_75 = value; } }
        private string _Data_76;
        public string DataSlot76 { get { return _Data_76; } set { _Data_76 = value; } }
        private string _Data_77;
        public string DataSlot77 { get { return _Data_77; } set { _Data_77 = value; } }
        private string _Data_78;
        public string DataSlot78 { get { return _Data_78; } set { _Data_78 = value; } }
        private string _Data_79;
        public string DataSlot79 { get { return _Data_79; } set { _Data_79 = value; } }
        private string _Data_80;
        public string DataSlot80 { get { return _Data_80; } set { _Data_80 = value; } }
        private string _Data_81;
        public string DataSlot81 { get { return _Data_81; } set { _Data_81 = value; } }
        private string _Data_82;
        public string DataSlot82 { get { return _Data_82; } set { _Data_82 = value; } }
        private string _Data_83;
        public string DataSlot83 { get { return _Data_83; } set { _Data_83 = value; } }
        private string _Data_84;
        public string DataSlot84 { get { return _Data_84; } set { _Data_84 = value; } }
        private string _Data_85;
        public string DataSlot85 { get { return _Data_85; } set { _Data_85 = value; } }
        private string _Data_86;
        public string DataSlot86 { get { return _Data_86; } set { _Data_86 = value; } }
        private string _Data_87;
        public string DataSlot87 { get { return _Data_87; } set { _Data_87 = value; } }
        private string _Data_88;
        public string DataSlot88 { get { return _Data_88; } set { _Data_88 = value; } }
        private string _Data_89;
        public string DataSlot89 { get { return _Data_89; } set { _Data_89 = value; } }
        private string _Data_90;
        public string DataSlot90 { get { return _Data_90; } set { _Data_90 = value; } }
        private string _Data_91;
        public string DataSlot91 { get { return _Data_91; } set { _Data_91 = value; } }
        private string _Data_92;
        public string DataSlot92 { get { return _Data_92; } set { _Data_92 = value; } }
        private string _Data_93;
        public string DataSlot93 { get { return _Data_93; } set { _Data_93 = value; } }
        private string _Data_94;
        public string DataSlot94 { get { return _Data_94; } set { _Data_94 = value; } }
        private string _Data_95;
        public string DataSlot95 { get { return _Data_95; } set { _Data_95 = value; } }
        private string _Data_96;
        public string DataSlot96 { get { return _Data_96; } set { _Data_96 = value; } }
        private string _Data_97;
        public string DataSlot97 { get { return _Data_97; } set { _Data_97 = value; } }
        private string _Data_98;
        public string DataSlot98 { get { return _Data_98; } set { _Data_98 = value; } }
        private string _Data_99;
        public string DataSlot99 { get { return _Data_99; } set { _Data_99 = value; } }
        private string _Data_100;
        /// <summary>
        /// This is the last slot. The class has exactly one hundred slot properties plus
        /// ClefComposant, and no member that counts filled slots or clears them together.
        /// </summary>
        public string DataSlot100 { get { return _Data_100; } set { _Data_100 = value; } }
    }
}
