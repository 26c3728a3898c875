/*
 * Holds a flat record of 99 string values in public auto-properties numbered Data_0 through
 * Data_93 and Data_201 through Data_205, with no numbers from 94 to 200. Callers read and write
 * the properties directly. Nothing links one property to another, checks a value or requires any
 * order of calls. Each property has a private field with a matching name, but the property keeps
 * its own storage, so the two never share a value. TrouveChamp takes a number and an instance of
 * the class, but as written it returns an empty string without consulting either.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// A plain mutable holder with no constructor and no copy logic. A new instance has every
    /// property null until it is assigned, and two instances never share values.
    /// </summary>
    public class C_Z_Ascenseur_General
    {
        /// <summary>
        /// _Data_1 and every other underscore field below are private and separate from the
        /// auto-property beside them, so they stay null. Assigning Data_1 changes only the
        /// property's own storage, which means code inside the class that reads _Data_1 will not
        /// see that value.
        /// </summary>
        private string _Data_1;
        /// <summary>
        /// Accepts any string, including null or empty, with no trimming or length check. Reading
        /// it returns exactly what was last assigned, or null on a fresh instance.
        /// </summary>
        public string Data_1 { get; set; }
        private string _Data_2;
        public string Data_2 { get; set; }
        private string _Data_3;
        public string Data_3 { get; set; }
        private string _Data_4;
        public string Data_4 { get; set; }
        private string _Data_5;
        public string Data_5 { get; set; }
        private string _Data_6;
        public string Data_6 { get; set; }
        private string _Data_7;
        public string Data_7 { get; set; }
        private string _Data_8;
        public string Data_8 { get; set; }
        private string _Data_9;
        public string Data_9 { get; set; }
        private string _Data_10;
        public string Data_10 { get; set; }
        private string _Data_11;
        public string Data_11 { get; set; }
        private string _Data_12;
        public string Data_12 { get; set; }
        private string _Data_13;
        public string Data_13 { get; set; }
        private string _Data_14;
        public string Data_14 { get; set; }
        private string _Data_15;
        public string Data_15 { get; set; }
        private string _Data_16;
        public string Data_16 { get; set; }
        private string _Data_17;
        public string Data_17 { get; set; }
        private string _Data_18;
        public string Data_18 { get; set; }
        private string _Data_19;
        public string Data_19 { get; set; }
        private string _Data_20;
        public string Data_20 { get; set; }
        private string _Data_21;
        public string Data_21 { get; set; }
        private string _Data_22;
        public string Data_22 { get; set; }
        private string _Data_23;
        public string Data_23 { get; set; }
        private string _Data_24;
        public string Data_24 { get; set; }
        private string _Data_25;
        public string Data_25 { get; set; }
        private string _Data_26;
        public string Data_26 { get; set; }
        private string _Data_27;
        public string Data_27 { get; set; }
        private string _Data_28;
        public string Data_28 { get; set; }
        private string _Data_29;
        public string Data_29 { get; set; }
        private string _Data_30;
        public string Data_30 { get; set; }
        private string _Data_31;
        public string Data_31 { get; set; }
        private string _Data_32;
        public string Data_32 { get; set; }
        private string _Data_33;
        public string Data_33 { get; set; }
        private string _Data_34;
        public string Data_34 { get; set; }
        private string _Data_35;
        public string Data_35 { get; set; }
        private string _Data_36;
        public string Data_36 { get; set; }
        private string _Data_37;
        public string Data_37 { get; set; }
        private string _Data_38;
        public string Data_38 { get; set; }
        private string _Data_39;
        public string Data_39 { get; set; }
        private string _Data_40;
        public string Data_40 { get; set; }
        private string _Data_41;
        public string Data_41 { get; set; }
        private string _Data_42;
        public string Data_42 { get; set; }
        private string _Data_43;
        public string Data_43 { get; set; }
        private string _Data_44;
        public string Data_44 { get; set; }
        private string _Data_45;
        public string Data_45 { get; set; }
        private string _Data_46;
        public string Data_46 { get; set; }
        private string _Data_47;
        public string Data_47 { get; set; }
        private string _Data_48;
        public string Data_48 { get; set; }
        private string _Data_49;
        public string Data_49 { get; set; }
        private string _Data_50;
        public string Data_50 { get; set; }
        private string _Data_51;
        public string Data_51 { get; set; }
        private string _Data_52;
        public string Data_52 { get; set; }
        private string _Data_53;
        public string Data_53 { get; set; }
        private string _Data_54;
        public string Data_54 { get; set; }
        private string _Data_55;
        public string Data_55 { get; set; }
        private string _Data_56;
        public string Data_56 { get; set; }
        private string _Data_57;
        public string Data_57 { get; set; }
        private string _Data_58;
        public string Data_58 { get; set; }
        private string _Data_59;
        public string Data_59 { get; set; }
        private string _Data_60;
        public string Data_60 { get; set; }
        private string _Data_61;
        public string Data_61 { get; set; }
        private string _Data_62;
        public string Data_62 { get; set; }
        private string _Data_63;
        public string Data_63 { get; set; }
        private string _Data_64;
        public string Data_64 { get; set; }
        private string _Data_65;
        public string Data_65 { get; set; }
        private string _Data_66;
        public string Data_66 { get; set; }
        private string _Data_67;
        public string Data_67 { get; set; }
        private string _Data_68;
        public string Data_68 { get; set; }
        private string _Data_69;
        public string Data_69 { get; set; }
        private string _Data_70;
        public string Data_70 { get; set; }
        private string _Data_71;
        public string Data_71 { get; set; }
        private string _Data_72;
        public string Data_72 { get; set; }
        private string _Data_73;
        public string Data_73 { get; set; }
        private string _Data_74;
        public string Data_74 { get; set; }
        private string _Data_75;
        public string Data_75 { get; set; }
        private string _Data_76;
        public string Data_76 { get; set; }
        private string _Data_77;
        public string Data_77 { get; set; }
        private string _Data_78;
        public string Data_78 { get; set; }
        private string _Data_79;
        public string Data_79 { get; set; }
        private string _Data_80;
        public string Data_80 { get; set; }
        private string _Data_81;
        public string Data_81 { get; set; }
        private string _Data_82;
        public string Data_82 { get; set; }
        private string _Data_83;
        public string Data_83 { get; set; }
        private string _Data_84;
        public string Data_84 { get; set; }
        private string _Data_85;
        public string Data_85 { get; set; }
        private string _Data_86;
        public string Data_86 { get; set; }
        private string _Data_87;
        public string Data_87 { get; set; }
        private string _Data_88;
        public string Data_88 { get; set; }
        private string _Data_89;
        public string Data_89 { get; set; }
        private string _Data_90;
        public string Data_90 { get; set; }
        private string _Data_91;
        public string Data_91 { get; set; }
        private string _Data_92;
        public string Data_92 { get; set; }
        private string _Data_93;
        public string Data_93 { get; set; }
        /// <summary>
        /// The numbering jumps from 93 to 201. A caller that maps an integer to a property name by
        /// counting up from 0 finds no property for 94 to 200 and has to skip that range.
        /// </summary>
        private string _Data_201;
        public string Data_201 { get; set; }
        private string _Data_202;
        public string Data_202 { get; set; }
        private string _Data_203;
        public string Data_203 { get; set; }
        private string _Data_204;
        public string Data_204 { get; set; }
        private string _Data_205;
        public string Data_205 { get; set; }
        /// <summary>
        /// Data_0 is declared after Data_205 rather than first. Code that lists these properties by
        /// reflection should not rely on declaration position, since Type.GetProperties does not
        /// promise any order. It should instead sort by the number in the name.
        /// </summary>
        private string _Data_0;
        public string Data_0 { get; set; }
        
        /// <summary>
        /// The index i and instanceClasse are accepted but not read. The result is the same for any
        /// i, whether negative, zero, inside the 94 to 200 gap or above 205. It is also the same
        /// for a null instance, so neither argument can cause an exception.
        /// </summary>
        public string TrouveChamp(int i, C_Z_Ascenseur_General instanceClasse)
        {
            // s starts as the empty string and is returned unchanged, so callers get "" rather
            // than null. A caller that tests the result with string.IsNullOrEmpty therefore sees
            // every call as empty.
            string s = "";
            return s;
        }
    }
}
