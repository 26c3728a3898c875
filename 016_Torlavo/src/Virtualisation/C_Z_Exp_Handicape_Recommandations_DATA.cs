/*
 * Holds one record as string slots (id_classement_champs, ClefComposant, id and Data_0 to Data_50)
 * and turns some of them into a label naming the kinds of use that are present. The three
 * Cout_reco methods read only Data_0 to Data_13, which they group as heating (Data_0 to Data_2 and
 * Data_11 to Data_13), ECS (Data_3 to Data_5), lighting (Data_6 to Data_8) and auxiliaries (Data_9
 * and Data_10). A group counts as present when any of its slots is non-null with length above
 * zero. Each method returns "');" followed by the present groups in that fixed order, the first
 * prefixed by "' " and later ones by " + ". The variants differ only in which later groups they
 * may append, and none of them changes any state, so callers set the properties first and may call
 * the methods in any order and any number of times.
 */
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// A mutable holder with no validation: every property accepts any string, including null, and
    /// hands it back unchanged.
    /// </summary>
    public class C_Z_Exp_Handicape_Recommandations_DATA
    {
        /// <summary>
        /// Backing field for id_classement_champs; starts null and is written only through its
        /// setter.
        /// </summary>
        private string _id_classement_champs;

        private string _ClefComposant;

        private string _id;

        /// <summary>
        /// Backing fields _Data_0 to _Data_50 start null and are assigned only by their property
        /// setters, which is also how the label methods read them.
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

        private string _Data_50;

        /// <summary>
        /// A pass-through property that none of the label methods consult.
        /// </summary>
        public string id_classement_champs
        {
            // NoInlining keeps each accessor as its own call instead of letting the JIT inline it;
            // the get and set otherwise behave as plain field access.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _id_classement_champs;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _id_classement_champs = value;
            }
        }

        /// <summary>
        /// Sets nothing, so on a fresh instance every slot is null and each Cout_reco variant
        /// returns just "');".
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Z_Exp_Handicape_Recommandations_DATA()
        {
        }

        /// <summary>
        /// A pass-through property that the label methods do not consult.
        /// </summary>
        public string ClefComposant
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _ClefComposant;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _ClefComposant = value;
            }
        }

        /// <summary>
        /// A pass-through property that none of the label methods consult.
        /// </summary>
        public string id
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _id;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _id = value;
            }
        }

        /// <summary>
        /// Data_0 to Data_2 mark heating in every variant.
        /// </summary>
        public string Data_0
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Data_0;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Data_0 = value;
            }
        }

        public string Data_1
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Data_1;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Data_1 = value;
            }
        }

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

        /// <summary>
        /// Data_3 to Data_5 form the ECS group in every variant; any one of them being non-empty is
        /// enough.
        /// </summary>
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

        /// <summary>
        /// Data_6 to Data_8 form the lighting group in every variant.
        /// </summary>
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

        /// <summary>
        /// Data_9 and Data_10 mark auxiliaries. In Cout_reco1 they affect the label only when
        /// lighting is the first group found or every earlier group is empty.
        /// </summary>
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

        /// <summary>
        /// Data_11 to Data_13 mark heating only, like Data_0 to Data_2.
        /// </summary>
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

        /// <summary>
        /// The most restrictive variant: its label names at most two groups, the first present one
        /// plus at most the group that directly follows it in the order heating, ECS, lighting,
        /// auxiliaries.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public string Cout_reco1()
        {
            // The result always starts with the three characters "');", even when no use is found.
            // With every slot null or empty, the method returns just "');". Any label found is
            // appended directly after it, so Data_0 and Data_3 set give "');' Chauffage + ECS".
            string text = "');";
            // Emptiness is judged by Length alone, so a slot holding only a space counts as set;
            // the || chain short-circuits on the first non-empty slot, so later slots are not
            // inspected once heating is found.
            if ((this.Data_0 != null && this.Data_0.Length > 0) || (this.Data_1 != null && this.Data_1.Length > 0) || (this.Data_2 != null && this.Data_2.Length > 0) || (this.Data_11 != null && this.Data_11.Length > 0) || (this.Data_12 != null && this.Data_12.Length > 0) || (this.Data_13 != null && this.Data_13.Length > 0))
            {
                text += "' Chauffage";
                // Only Data_3 to Data_5 add " + ECS" here; lighting and auxiliaries are never
                // appended after heating in this variant.
                if ((this.Data_3 != null && this.Data_3.Length > 0) || (this.Data_4 != null && this.Data_4.Length > 0) || (this.Data_5 != null && this.Data_5.Length > 0))
                {
                    text += " + ECS";
                }
            }
            else if ((this.Data_3 != null && this.Data_3.Length > 0) || (this.Data_4 != null && this.Data_4.Length > 0) || (this.Data_5 != null && this.Data_5.Length > 0))
            {
                // Reached only when every heating slot is empty; Data_3 and Data_9 set gives "');'
                // ECS", because auxiliaries are not checked in this branch.
                text += "' ECS";
                // Lighting is appended only when one of Data_6 to Data_8 is set.
                if ((this.Data_6 != null && this.Data_6.Length > 0) || (this.Data_7 != null && this.Data_7.Length > 0) || (this.Data_8 != null && this.Data_8.Length > 0))
                {
                    text += " + Eclairage";
                }
            }
            else if ((this.Data_6 != null && this.Data_6.Length > 0) || (this.Data_7 != null && this.Data_7.Length > 0) || (this.Data_8 != null && this.Data_8.Length > 0))
            {
                // Reached only when the heating and ECS groups are both empty; Data_6 and Data_10
                // set gives "');' Eclairage + Auxiliaires".
                text += "' Eclairage";
                // Auxiliaries are appended only when Data_9 or Data_10 is set.
                if ((this.Data_9 != null && this.Data_9.Length > 0) || (this.Data_10 != null && this.Data_10.Length > 0))
                {
                    text += " + Auxiliaires";
                }
            }
            else if ((this.Data_9 != null && this.Data_9.Length > 0) || (this.Data_10 != null && this.Data_10.Length > 0))
            {
                // Reached only when the three earlier groups are all empty, giving "');'
                // Auxiliaires".
                text += "' Auxiliaires";
            }
            // Nothing is appended after the last label, so the text ends with the last group name
            // or with "');" itself.
            return text;
        }

        /// <summary>
        /// A middle variant: it can name up to three groups, but within the heating branch
        /// auxiliaries are appended only when ECS is absent and lighting is present.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public string Cout_reco2()
        {
            // The same "');" prefix and the same empty-input result apply here as in Cout_reco1.
            // Each later use is tested against its own slots, as in the first variant.
            string text = "');";
            if ((this.Data_0 != null && this.Data_0.Length > 0) || (this.Data_1 != null && this.Data_1.Length > 0) || (this.Data_2 != null && this.Data_2.Length > 0) || (this.Data_11 != null && this.Data_11.Length > 0) || (this.Data_12 != null && this.Data_12.Length > 0) || (this.Data_13 != null && this.Data_13.Length > 0))
            {
                // Heating always comes first when present; the nested tests below decide which of
                // ECS, lighting and auxiliaries follow it.
                text += "' Chauffage";
                // With ECS present after heating, auxiliaries are never tested, so Data_0, Data_3,
                // Data_6 and Data_9 set gives "');' Chauffage + ECS + Eclairage".
                if ((this.Data_3 != null && this.Data_3.Length > 0) || (this.Data_4 != null && this.Data_4.Length > 0) || (this.Data_5 != null && this.Data_5.Length > 0))
                {
                    text += " + ECS";
                    // Lighting is appended after ECS only here, nested so it cannot appear without
                    // the preceding " + ECS".
                    if ((this.Data_6 != null && this.Data_6.Length > 0) || (this.Data_7 != null && this.Data_7.Length > 0) || (this.Data_8 != null && this.Data_8.Length > 0))
                    {
                        text += " + Eclairage";
                    }
                }
                else if ((this.Data_6 != null && this.Data_6.Length > 0) || (this.Data_7 != null && this.Data_7.Length > 0) || (this.Data_8 != null && this.Data_8.Length > 0))
                {
                    // ECS is absent here; Data_0, Data_7 and Data_10 set gives "');' Chauffage +
                    // Eclairage + Auxiliaires", while Data_0 and Data_9 alone give just "');'
                    // Chauffage".
                    text += " + Eclairage";
                    if ((this.Data_9 != null && this.Data_9.Length > 0) || (this.Data_10 != null && this.Data_10.Length > 0))
                    {
                        text += " + Auxiliaires";
                    }
                }
            }
            else if ((this.Data_3 != null && this.Data_3.Length > 0) || (this.Data_4 != null && this.Data_4.Length > 0) || (this.Data_5 != null && this.Data_5.Length > 0))
            {
                // Unlike the heating branch, this ECS branch checks both later groups
                // independently, so Data_4 and Data_9 set gives "');' ECS + Auxiliaires".
                text += "' ECS";
                if ((this.Data_6 != null && this.Data_6.Length > 0) || (this.Data_7 != null && this.Data_7.Length > 0) || (this.Data_8 != null && this.Data_8.Length > 0))
                {
                    // Auxiliaries are tested again inside this block because the else-if below
                    // runs only when lighting is empty.
                    text += " + Eclairage";
                    if ((this.Data_9 != null && this.Data_9.Length > 0) || (this.Data_10 != null && this.Data_10.Length > 0))
                    {
                        text += " + Auxiliaires";
                    }
                }
                else if ((this.Data_9 != null && this.Data_9.Length > 0) || (this.Data_10 != null && this.Data_10.Length > 0))
                {
                    // Covers ECS with auxiliaries but no lighting, so the auxiliaries label is not
                    // lost when the middle group is missing.
                    text += " + Auxiliaires";
                }
            }
            else if ((this.Data_6 != null && this.Data_6.Length > 0) || (this.Data_7 != null && this.Data_7.Length > 0) || (this.Data_8 != null && this.Data_8.Length > 0))
            {
                // Reached only when heating and ECS are both empty; the result matches Cout_reco1
                // for the same input.
                text += "' Eclairage";
                if ((this.Data_9 != null && this.Data_9.Length > 0) || (this.Data_10 != null && this.Data_10.Length > 0))
                {
                    text += " + Auxiliaires";
                }
            }
            else if ((this.Data_9 != null && this.Data_9.Length > 0) || (this.Data_10 != null && this.Data_10.Length > 0))
            {
                // Only the auxiliaries group is present, giving "');' Auxiliaires".
                text += "' Auxiliaires";
            }
            // The output still always begins with "');", and an all-empty record returns exactly
            // that.
            return text;
        }

        /// <summary>
        /// The complete variant: every present group is named, in the order heating, ECS, lighting,
        /// auxiliaries, so all four set gives "');' Chauffage + ECS + Eclairage + Auxiliaires".
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public string Cout_reco3()
        {
            // The same "');" prefix as the other variants; with no group present, nothing else is
            // appended.
            string text = "');";
            // Heating is detected from six slots, so for example Data_11 and Data_10 set gives
            // "');' Chauffage + Auxiliaires".
            if ((this.Data_0 != null && this.Data_0.Length > 0) || (this.Data_1 != null && this.Data_1.Length > 0) || (this.Data_2 != null && this.Data_2.Length > 0) || (this.Data_11 != null && this.Data_11.Length > 0) || (this.Data_12 != null && this.Data_12.Length > 0) || (this.Data_13 != null && this.Data_13.Length > 0))
            {
                text += "' Chauffage";
                // Each level of nesting is paired with an else-if that skips a missing middle
                // group, which is how every combination of later groups is reached from heating.
                if ((this.Data_3 != null && this.Data_3.Length > 0) || (this.Data_4 != null && this.Data_4.Length > 0) || (this.Data_5 != null && this.Data_5.Length > 0))
                {
                    text += " + ECS";
                    // Lighting is tested only after ECS is confirmed; the else-if below handles
                    // ECS without lighting.
                    if ((this.Data_6 != null && this.Data_6.Length > 0) || (this.Data_7 != null && this.Data_7.Length > 0) || (this.Data_8 != null && this.Data_8.Length > 0))
                    {
                        text += " + Eclairage";
                        // Innermost case: all four groups present, giving the longest label.
                        if ((this.Data_9 != null && this.Data_9.Length > 0) || (this.Data_10 != null && this.Data_10.Length > 0))
                        {
                            text += " + Auxiliaires";
                        }
                    }
                    else if ((this.Data_9 != null && this.Data_9.Length > 0) || (this.Data_10 != null && this.Data_10.Length > 0))
                    {
                        // ECS present, lighting empty: Data_0, Data_3 and Data_9 set gives "');'
                        // Chauffage + ECS + Auxiliaires".
                        text += " + Auxiliaires";
                    }
                }
                else if ((this.Data_6 != null && this.Data_6.Length > 0) || (this.Data_7 != null && this.Data_7.Length > 0) || (this.Data_8 != null && this.Data_8.Length > 0))
                {
                    // ECS empty but lighting present after heating; auxiliaries may still follow.
                    text += " + Eclairage";
                    if ((this.Data_9 != null && this.Data_9.Length > 0) || (this.Data_10 != null && this.Data_10.Length > 0))
                    {
                        text += " + Auxiliaires";
                    }
                }
                else if ((this.Data_9 != null && this.Data_9.Length > 0) || (this.Data_10 != null && this.Data_10.Length > 0))
                {
                    // Heating and auxiliaries only: Data_1 and Data_10 set gives "');' Chauffage +
                    // Auxiliaires".
                    text += " + Auxiliaires";
                }
            }
            else if ((this.Data_3 != null && this.Data_3.Length > 0) || (this.Data_4 != null && this.Data_4.Length > 0) || (this.Data_5 != null && this.Data_5.Length > 0))
            {
                // Reached only when every heating slot is empty, so "' " now goes before ECS
                // instead of " + ".
                text += "' ECS";
                if ((this.Data_6 != null && this.Data_6.Length > 0) || (this.Data_7 != null && this.Data_7.Length > 0) || (this.Data_8 != null && this.Data_8.Length > 0))
                {
                    text += " + Eclairage";
                    // Auxiliaries after ECS and lighting: Data_5, Data_8 and Data_9 set gives
                    // "');' ECS + Eclairage + Auxiliaires".
                    if ((this.Data_9 != null && this.Data_9.Length > 0) || (this.Data_10 != null && this.Data_10.Length > 0))
                    {
                        text += " + Auxiliaires";
                    }
                }
                else if ((this.Data_9 != null && this.Data_9.Length > 0) || (this.Data_10 != null && this.Data_10.Length > 0))
                {
                    // ECS and auxiliaries without lighting, giving "');' ECS + Auxiliaires".
                    text += " + Auxiliaires";
                }
            }
            else if ((this.Data_6 != null && this.Data_6.Length > 0) || (this.Data_7 != null && this.Data_7.Length > 0) || (this.Data_8 != null && this.Data_8.Length > 0))
            {
                // Reached only when heating and ECS are both empty; lighting then leads the label.
                text += "' Eclairage";
                if ((this.Data_9 != null && this.Data_9.Length > 0) || (this.Data_10 != null && this.Data_10.Length > 0))
                {
                    text += " + Auxiliaires";
                }
            }
            else if ((this.Data_9 != null && this.Data_9.Length > 0) || (this.Data_10 != null && this.Data_10.Length > 0))
            {
                // Only auxiliaries are present, giving "');' Auxiliaires".
                text += "' Auxiliaires";
            }
            // For any input this result contains every group that Cout_reco1 or Cout_reco2 would
            // name for the same record, plus any they omit.
            return text;
        }
    }
}
