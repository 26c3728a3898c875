/*
 * Holds one record made of a key string and a hundred string columns, with no behaviour beyond
 * storing and returning what callers put in. Each column is kept in a private field and exposed
 * through a read/write property, so Surface n always reads and writes field _Data_n. The class
 * shares no state between instances, needs no call order, and never validates, trims or converts
 * values. Its only constructor assigns nothing, so every slot stays null until a caller sets it.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Plain mutable container whose instances are filled slot by slot through property setters; a
    /// whole record moves only by copying the references of the 101 strings.
    /// </summary>
    public class C_Z_Hotel_RT_Surfaces
    {
        // 100 colonnes + clé

        private string _ClefComposant;

        /// <summary>
        /// Column fields follow one rule: the number after _Data_ matches the number of the
        /// property that exposes it, so _Data_1 is reached only through Surface1, and _Data_n only
        /// through Surface n.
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
        /// <summary>
        /// The middle of the run follows the same mapping, so _Data_50 is reached only through
        /// Surface50; moving or dropping a field here breaks the accessor that names it at compile
        /// time.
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
        /// Last of the hundred slots; the numbering runs 1 to 100 with no gaps and no slot zero,
        /// and nothing here ties the count to any outside layout.
        /// </summary>
        private string _Data_100;

        /// <summary>
        /// Parameterless and empty, so a new instance has all 101 strings null; this also lets
        /// callers fill it with an object initializer, e.g. new C_Z_Hotel_RT_Surfaces {
        /// ClefComposant = "k", Surface3 = "12" } leaves the other 99 columns null.
        /// </summary>
        public C_Z_Hotel_RT_Surfaces() { }
        /// <summary>
        /// Key accessor with no checks: setting null, an empty string or a value already used by
        /// another instance is accepted unchanged, and two instances with the same key stay
        /// independent objects.
        /// </summary>
        public string ClefComposant { get { return _ClefComposant; } set { _ClefComposant = value; } }

        /// <summary>
        /// Surface1 reads and writes _Data_1 directly; the value is kept exactly as given, so null,
        /// an empty string and text with spaces stay distinct, and reading back after set("a ")
        /// returns "a " with the space.
        /// </summary>
        public string Surface1 { get { return _Data_1; } set { _Data_1 = value; } }
        public string Surface2 { get { return _Data_2; } set { _Data_2 = value; } }
        public string Surface3 { get { return _Data_3; } set { _Data_3 = value; } }
        public string Surface4 { get { return _Data_4; } set { _Data_4 = value; } }
        public string Surface5 { get { return _Data_5; } set { _Data_5 = value; } }
        public string Surface6 { get { return _Data_6; } set { _Data_6 = value; } }
        public string Surface7 { get { return _Data_7; } set { _Data_7 = value; } }
        public string Surface8 { get { return _Data_8; } set { _Data_8 = value; } }
        public string Surface9 { get { return _Data_9; } set { _Data_9 = value; } }
        /// <summary>
        /// Surface10 maps to _Data_10, not to any grouping of ten; each property is a single slot,
        /// and the class offers no indexer or collection over the slots.
        /// </summary>
        public string Surface10 { get { return _Data_10; } set { _Data_10 = value; } }
        public string Surface11 { get { return _Data_11; } set { _Data_11 = value; } }
        public string Surface12 { get { return _Data_12; } set { _Data_12 = value; } }
        public string Surface13 { get { return _Data_13; } set { _Data_13 = value; } }
        public string Surface14 { get { return _Data_14; } set { _Data_14 = value; } }
        public string Surface15 { get { return _Data_15; } set { _Data_15 = value; } }
        public string Surface16 { get { return _Data_16; } set { _Data_16 = value; } }
        public string Surface17 { get { return _Data_17; } set { _Data_17 = value; } }
        public string Surface18 { get { return _Data_18; } set { _Data_18 = value; } }
        public string Surface19 { get { return _Data_19; } set { _Data_19 = value; } }
        public string Surface20 { get { return _Data_20; } set { _Data_20 = value; } }
        public string Surface21 { get { return _Data_21; } set { _Data_21 = value; } }
        public string Surface22 { get { return _Data_22; } set { _Data_22 = value; } }
        public string Surface23 { get { return _Data_23; } set { _Data_23 = value; } }
        public string Surface24 { get { return _Data_24; } set { _Data_24 = value; } }
        /// <summary>
        /// Properties are independent: setting Surface25 changes only _Data_25 and leaves every
        /// other slot and the key as they were.
        /// </summary>
        public string Surface25 { get { return _Data_25; } set { _Data_25 = value; } }
        public string Surface26 { get { return _Data_26; } set { _Data_26 = value; } }
        public string Surface27 { get { return _Data_27; } set { _Data_27 = value; } }
        public string Surface28 { get { return _Data_28; } set { _Data_28 = value; } }
        public string Surface29 { get { return _Data_29; } set { _Data_29 = value; } }
        public string Surface30 { get { return _Data_30; } set { _Data_30 = value; } }
        public string Surface31 { get { return _Data_31; } set { _Data_31 = value; } }
        public string Surface32 { get { return _Data_32; } set { _Data_32 = value; } }
        public string Surface33 { get { return _Data_33; } set { _Data_33 = value; } }
        public string Surface34 { get { return _Data_34; } set { _Data_34 = value; } }
        public string Surface35 { get { return _Data_35; } set { _Data_35 = value; } }
        public string Surface36 { get { return _Data_36; } set { _Data_36 = value; } }
        public string Surface37 { get { return _Data_37; } set { _Data_37 = value; } }
        public string Surface38 { get { return _Data_38; } set { _Data_38 = value; } }
        public string Surface39 { get { return _Data_39; } set { _Data_39 = value; } }
        public string Surface40 { get { return _Data_40; } set { _Data_40 = value; } }
        public string Surface41 { get { return _Data_41; } set { _Data_41 = value; } }
        public string Surface42 { get { return _Data_42; } set { _Data_42 = value; } }
        public string Surface43 { get { return _Data_43; } set { _Data_43 = value; } }
        public string Surface44 { get { return _Data_44; } set { _Data_44 = value; } }
        public string Surface45 { get { return _Data_45; } set { _Data_45 = value; } }
        public string Surface46 { get { return _Data_46; } set { _Data_46 = value; } }
        public string Surface47 { get { return _Data_47; } set { _Data_47 = value; } }
        public string Surface48 { get { return _Data_48; } set { _Data_48 = value; } }
        public string Surface49 { get { return _Data_49; } set { _Data_49 = value; } }
        /// <summary>
        /// Surface50 maps to _Data_50; since getter and setter name the field by hand, an edit that
        /// points one accessor at another field would silently make two properties share a slot.
        /// </summary>
        public string Surface50 { get { return _Data_50; } set { _Data_50 = value; } }
        public string Surface51 { get { return _Data_51; } set { _Data_51 = value; } }
        public string Surface52 { get { return _Data_52; } set { _Data_52 = value; } }
        public string Surface53 { get { return _Data_53; } set { _Data_53 = value; } }
        public string Surface54 { get { return _Data_54; } set { _Data_54 = value; } }
        public string Surface55 { get { return _Data_55; } set { _Data_55 = value; } }
        public string Surface56 { get { return _Data_56; } set { _Data_56 = value; } }
        public string Surface57 { get { return _Data_57; } set { _Data_57 = value; } }
        public string Surface58 { get { return _Data_58; } set { _Data_58 = value; } }
        public string Surface59 { get { return _Data_59; } set { _Data_59 = value; } }
        public string Surface60 { get { return _Data_60; } set { _Data_60 = value; } }
        public string Surface61 { get { return _Data_61; } set { _Data_61 = value; } }
        public string Surface62 { get { return _Data_62; } set { _Data_62 = value; } }
        public string Surface63 { get { return _Data_63; } set { _Data_63 = value; } }
        public string Surface64 { get { return _Data_64; } set { _Data_64 = value; } }
        public string Surface65 { get { return _Data_65; } set { _Data_65 = value; } }
        public string Surface66 { get { return _Data_66; } set { _Data_66 = value; } }
        public string Surface67 { get { return _Data_67; } set { _Data_67 = value; } }
        public string Surface68 { get { return _Data_68; } set { _Data_68 = value; } }
        public string Surface69 { get { return _Data_69; } set { _Data_69 = value; } }
        public string Surface70 { get { return _Data_70; } set { _Data_70 = value; } }
        public string Surface71 { get { return _Data_71; } set { _Data_71 = value; } }
        public string Surface72 { get { return _Data_72; } set { _Data_72 = value; } }
        public string Surface73 { get { return _Data_73; } set { _Data_73 = value; } }
        public string Surface74 { get { return _Data_74; } set { _Data_74 = value; } }
        /// <summary>
        /// Surface75 follows the same direct mapping to _Data_75; values are strings even when the
        /// data is numeric, so any parsing or formatting happens outside this class.
        /// </summary>
        public string Surface75 { get { return _Data_75; } set { _Data_75 = value; } }
        public string Surface76 { get { return _Data_76; } set { _Data_76 = value; } }
        public string Surface77 { get { return _Data_77; } set { _Data_77 = value; } }
        public string Surface78 { get { return _Data_78; } set { _Data_78 = value; } }
        public string Surface79 { get { return _Data_79; } set { _Data_79 = value; } }
        public string Surface80 { get { return _Data_80; } set { _Data_80 = value; } }
        public string Surface81 { get { return _Data_81; } set { _Data_81 = value; } }
        public string Surface82 { get { return _Data_82; } set { _Data_82 = value; } }
        public string Surface83 { get { return _Data_83; } set { _Data_83 = value; } }
        public string Surface84 { get { return _Data_84; } set { _Data_84 = value; } }
        public string Surface85 { get { return _Data_85; } set { _Data_85 = value; } }
        public string Surface86 { get { return _Data_86; } set { _Data_86 = value; } }
        public string Surface87 { get { return _Data_87; } set { _Data_87 = value; } }
        public string Surface88 { get { return _Data_88; } set { _Data_88 = value; } }
        public string Surface89 { get { return _Data_89; } set { _Data_89 = value; } }
        public string Surface90 { get { return _Data_90; } set { _Data_90 = value; } }
        public string Surface91 { get { return _Data_91; } set { _Data_91 = value; } }
        public string Surface92 { get { return _Data_92; } set { _Data_92 = value; } }
        public string Surface93 { get { return _Data_93; } set { _Data_93 = value; } }
        public string Surface94 { get { return _Data_94; } set { _Data_94 = value; } }
        public string Surface95 { get { return _Data_95; } set { _Data_95 = value; } }
        public string Surface96 { get { return _Data_96; } set { _Data_96 = value; } }
        public string Surface97 { get { return _Data_97; } set { _Data_97 = value; } }
        public string Surface98 { get { return _Data_98; } set { _Data_98 = value; } }
        public string Surface99 { get { return _Data_99; } set { _Data_99 = value; } }
        /// <summary>
        /// Last accessor; Surface100 returns _Data_100, and there is no Surface101, so adding a
        /// column takes both a new field and a new property with matching numbers.
        /// </summary>
        public string Surface100 { get { return _Data_100; } set { _Data_100 = value; } }
    }
}
