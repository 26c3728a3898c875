/*
 * Holds string values for the table named by Table_Z_RisquesPro_Etablissement: fifty numbered text
 * slots and fifty numbered check slots, each a private field behind a plain get/set property. A
 * static constructor sets the table name once, before the class is first used. The parameterless
 * constructor leaves every slot null until a caller sets it. No method here reads, validates or
 * links the slots to each other, so callers fill and read them only by property name, and every
 * rule about what a slot may hold lives with those callers.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// C_Z_Risques_pro_Etablissement (objet métier pour table Table_ADEME : Z_RisquesPro_Etablissement)
    /// </summary>
    public class C_Z_Risques_pro_Etablissement
    {
        /// <summary>
        /// Table ADEME : Z_RisquesPro_Etablissement
        /// </summary>
        public static string Table_Z_RisquesPro_Etablissement;

        /// <summary>
        /// These are fifty text slots, _Texte_1 through _Texte_50, numbered from one with no zero
        /// slot. As reference-type fields with no initializer, each starts as null rather than as
        /// an empty string, so a reader that calls a string method on an unset slot gets a
        /// NullReferenceException.
        /// </summary>
        private string _Texte_1;
        private string _Texte_2;
        private string _Texte_3;
        private string _Texte_4;
        private string _Texte_5;
        private string _Texte_6;
        private string _Texte_7;
        private string _Texte_8;
        private string _Texte_9;
        private string _Texte_10;
        private string _Texte_11;
        private string _Texte_12;
        private string _Texte_13;
        private string _Texte_14;
        private string _Texte_15;
        private string _Texte_16;
        private string _Texte_17;
        private string _Texte_18;
        private string _Texte_19;
        private string _Texte_20;
        private string _Texte_21;
        private string _Texte_22;
        private string _Texte_23;
        private string _Texte_24;
        private string _Texte_25;
        private string _Texte_26;
        private string _Texte_27;
        private string _Texte_28;
        private string _Texte_29;
        private string _Texte_30;
        private string _Texte_31;
        private string _Texte_32;
        private string _Texte_33;
        private string _Texte_34;
        private string _Texte_35;
        private string _Texte_36;
        private string _Texte_37;
        private string _Texte_38;
        private string _Texte_39;
        private string _Texte_40;
        private string _Texte_41;
        private string _Texte_42;
        private string _Texte_43;
        private string _Texte_44;
        private string _Texte_45;
        private string _Texte_46;
        private string _Texte_47;
        private string _Texte_48;
        private string _Texte_49;
        /// <summary>
        /// _Texte_50 is the last text slot. There is no array or indexer over these fields, so
        /// adding a 51st slot means adding both a field here and a matching property below, and
        /// code that wants the nth value must name its property directly.
        /// </summary>
        private string _Texte_50;
        /// <summary>
        /// These are fifty check slots, _Check_1 through _Check_50, paired with the text slots only
        /// by their names; nothing in the code ties _Check_7 to _Texte_7. They are declared as
        /// string, not bool, so the class stores whatever text a caller puts in and does no
        /// conversion. Any meaning such as ticked or unticked belongs to the code that reads them.
        /// </summary>
        private string _Check_1;
        private string _Check_2;
        private string _Check_3;
        private string _Check_4;
        private string _Check_5;
        private string _Check_6;
        private string _Check_7;
        private string _Check_8;
        private string _Check_9;
        private string _Check_10;
        private string _Check_11;
        private string _Check_12;
        private string _Check_13;
        private string _Check_14;
        private string _Check_15;
        private string _Check_16;
        private string _Check_17;
        private string _Check_18;
        private string _Check_19;
        private string _Check_20;
        private string _Check_21;
        private string _Check_22;
        private string _Check_23;
        private string _Check_24;
        private string _Check_25;
        private string _Check_26;
        private string _Check_27;
        private string _Check_28;
        private string _Check_29;
        private string _Check_30;
        private string _Check_31;
        private string _Check_32;
        private string _Check_33;
        private string _Check_34;
        private string _Check_35;
        private string _Check_36;
        private string _Check_37;
        private string _Check_38;
        private string _Check_39;
        private string _Check_40;
        private string _Check_41;
        private string _Check_42;
        private string _Check_43;
        private string _Check_44;
        private string _Check_45;
        private string _Check_46;
        private string _Check_47;
        private string _Check_48;
        private string _Check_49;
        /// <summary>
        /// _Check_50 is the last check slot; like every other slot, it stays null until set.
        /// </summary>
        private string _Check_50;

        /// <summary>
        /// Because the class declares an explicit static constructor, the runtime runs it exactly
        /// once, just before the first instance is created or the first static member is accessed.
        /// A read of Table_Z_RisquesPro_Etablissement therefore never sees the field's default
        /// null.
        /// </summary>
        static C_Z_Risques_pro_Etablissement()
        {
            // The field is public and not readonly, so any later assignment elsewhere replaces
            // this value for every user of the class in the same application domain; this
            // assignment only supplies the starting value.
            Table_Z_RisquesPro_Etablissement = "Z_RisquesPro_Etablissement";
        }

        /// <summary>
        /// It does no work: after construction all hundred slots are null, so a freshly made object
        /// and one whose slots were all explicitly set to null look the same to readers.
        /// </summary>
        public C_Z_Risques_pro_Etablissement()
        {
        }

        /// <summary>
        /// Each text property passes straight through to the field with the same number. The getter
        /// returns the stored reference, and the setter stores the given value with no trimming,
        /// length check or null check. For example, setting Texte_3 to "abc" and then reading
        /// Texte_3 returns "abc", while Texte_4 reads as null if it was never set.
        /// </summary>
        public string Texte_1 { get { return _Texte_1; } set { _Texte_1 = value; } }
        public string Texte_2 { get { return _Texte_2; } set { _Texte_2 = value; } }
        public string Texte_3 { get { return _Texte_3; } set { _Texte_3 = value; } }
        public string Texte_4 { get { return _Texte_4; } set { _Texte_4 = value; } }
        public string Texte_5 { get { return _Texte_5; } set { _Texte_5 = value; } }
        public string Texte_6 { get { return _Texte_6; } set { _Texte_6 = value; } }
        public string Texte_7 { get { return _Texte_7; } set { _Texte_7 = value; } }
        public string Texte_8 { get { return _Texte_8; } set { _Texte_8 = value; } }
        public string Texte_9 { get { return _Texte_9; } set { _Texte_9 = value; } }
        public string Texte_10 { get { return _Texte_10; } set { _Texte_10 = value; } }
        public string Texte_11 { get { return _Texte_11; } set { _Texte_11 = value; } }
        public string Texte_12 { get { return _Texte_12; } set { _Texte_12 = value; } }
        public string Texte_13 { get { return _Texte_13; } set { _Texte_13 = value; } }
        public string Texte_14 { get { return _Texte_14; } set { _Texte_14 = value; } }
        public string Texte_15 { get { return _Texte_15; } set { _Texte_15 = value; } }
        public string Texte_16 { get { return _Texte_16; } set { _Texte_16 = value; } }
        public string Texte_17 { get { return _Texte_17; } set { _Texte_17 = value; } }
        public string Texte_18 { get { return _Texte_18; } set { _Texte_18 = value; } }
        public string Texte_19 { get { return _Texte_19; } set { _Texte_19 = value; } }
        public string Texte_20 { get { return _Texte_20; } set { _Texte_20 = value; } }
        public string Texte_21 { get { return _Texte_21; } set { _Texte_21 = value; } }
        public string Texte_22 { get { return _Texte_22; } set { _Texte_22 = value; } }
        public string Texte_23 { get { return _Texte_23; } set { _Texte_23 = value; } }
        public string Texte_24 { get { return _Texte_24; } set { _Texte_24 = value; } }
        public string Texte_25 { get { return _Texte_25; } set { _Texte_25 = value; } }
        public string Texte_26 { get { return _Texte_26; } set { _Texte_26 = value; } }
        public string Texte_27 { get { return _Texte_27; } set { _Texte_27 = value; } }
        public string Texte_28 { get { return _Texte_28; } set { _Texte_28 = value; } }
        public string Texte_29 { get { return _Texte_29; } set { _Texte_29 = value; } }
        public string Texte_30 { get { return _Texte_30; } set { _Texte_30 = value; } }
        public string Texte_31 { get { return _Texte_31; } set { _Texte_31 = value; } }
        public string Texte_32 { get { return _Texte_32; } set { _Texte_32 = value; } }
        public string Texte_33 { get { return _Texte_33; } set { _Texte_33 = value; } }
        public string Texte_34 { get { return _Texte_34; } set { _Texte_34 = value; } }
        public string Texte_35 { get { return _Texte_35; } set { _Texte_35 = value; } }
        public string Texte_36 { get { return _Texte_36; } set { _Texte_36 = value; } }
        public string Texte_37 { get { return _Texte_37; } set { _Texte_37 = value; } }
        public string Texte_38 { get { return _Texte_38; } set { _Texte_38 = value; } }
        public string Texte_39 { get { return _Texte_39; } set { _Texte_39 = value; } }
        public string Texte_40 { get { return _Texte_40; } set { _Texte_40 = value; } }
        public string Texte_41 { get { return _Texte_41; } set { _Texte_41 = value; } }
        public string Texte_42 { get { return _Texte_42; } set { _Texte_42 = value; } }
        public string Texte_43 { get { return _Texte_43; } set { _Texte_43 = value; } }
        public string Texte_44 { get { return _Texte_44; } set { _Texte_44 = value; } }
        public string Texte_45 { get { return _Texte_45; } set { _Texte_45 = value; } }
        public string Texte_46 { get { return _Texte_46; } set { _Texte_46 = value; } }
        public string Texte_47 { get { return _Texte_47; } set { _Texte_47 = value; } }
        public string Texte_48 { get { return _Texte_48; } set { _Texte_48 = value; } }
        public string Texte_49 { get { return _Texte_49; } set { _Texte_49 = value; } }
        /// <summary>
        /// When adding or renaming slots, keep each property number and its backing field number
        /// identical. Every getter and setter names its field directly, so pointing Texte_50 at
        /// another slot's field would still compile and would silently share storage between two
        /// properties.
        /// </summary>
        public string Texte_50 { get { return _Texte_50; } set { _Texte_50 = value; } }
        /// <summary>
        /// The check properties use the same pass-through pattern as the text ones, so an empty
        /// string, any other text or null is stored exactly as given. Code that treats a check slot
        /// as a flag must handle null for slots that were never set, as well as whatever spellings
        /// its writers use.
        /// </summary>
        public string Check_1 { get { return _Check_1; } set { _Check_1 = value; } }
        public string Check_2 { get { return _Check_2; } set { _Check_2 = value; } }
        public string Check_3 { get { return _Check_3; } set { _Check_3 = value; } }
        public string Check_4 { get { return _Check_4; } set { _Check_4 = value; } }
        public string Check_5 { get { return _Check_5; } set { _Check_5 = value; } }
        public string Check_6 { get { return _Check_6; } set { _Check_6 = value; } }
        public string Check_7 { get { return _Check_7; } set { _Check_7 = value; } }
        public string Check_8 { get { return _Check_8; } set { _Check_8 = value; } }
        public string Check_9 { get { return _Check_9; } set { _Check_9 = value; } }
        public string Check_10 { get { return _Check_10; } set { _Check_10 = value; } }
        public string Check_11 { get { return _Check_11; } set { _Check_11 = value; } }
        public string Check_12 { get { return _Check_12; } set { _Check_12 = value; } }
        public string Check_13 { get { return _Check_13; } set { _Check_13 = value; } }
        public string Check_14 { get { return _Check_14; } set { _Check_14 = value; } }
        public string Check_15 { get { return _Check_15; } set { _Check_15 = value; } }
        public string Check_16 { get { return _Check_16; } set { _Check_16 = value; } }
        public string Check_17 { get { return _Check_17; } set { _Check_17 = value; } }
        public string Check_18 { get { return _Check_18; } set { _Check_18 = value; } }
        public string Check_19 { get { return _Check_19; } set { _Check_19 = value; } }
        public string Check_20 { get { return _Check_20; } set { _Check_20 = value; } }
        public string Check_21 { get { return _Check_21; } set { _Check_21 = value; } }
        public string Check_22 { get { return _Check_22; } set { _Check_22 = value; } }
        public string Check_23 { get { return _Check_23; } set { _Check_23 = value; } }
        public string Check_24 { get { return _Check_24; } set { _Check_24 = value; } }
        public string Check_25 { get { return _Check_25; } set { _Check_25 = value; } }
        public string Check_26 { get { return _Check_26; } set { _Check_26 = value; } }
        public string Check_27 { get { return _Check_27; } set { _Check_27 = value; } }
        public string Check_28 { get { return _Check_28; } set { _Check_28 = value; } }
        public string Check_29 { get { return _Check_29; } set { _Check_29 = value; } }
        public string Check_30 { get { return _Check_30; } set { _Check_30 = value; } }
        public string Check_31 { get { return _Check_31; } set { _Check_31 = value; } }
        public string Check_32 { get { return _Check_32; } set { _Check_32 = value; } }
        public string Check_33 { get { return _Check_33; } set { _Check_33 = value; } }
        public string Check_34 { get { return _Check_34; } set { _Check_34 = value; } }
        public string Check_35 { get { return _Check_35; } set { _Check_35 = value; } }
        public string Check_36 { get { return _Check_36; } set { _Check_36 = value; } }
        public string Check_37 { get { return _Check_37; } set { _Check_37 = value; } }
        public string Check_38 { get { return _Check_38; } set { _Check_38 = value; } }
        public string Check_39 { get { return _Check_39; } set { _Check_39 = value; } }
        public string Check_40 { get { return _Check_40; } set { _Check_40 = value; } }
        public string Check_41 { get { return _Check_41; } set { _Check_41 = value; } }
        public string Check_42 { get { return _Check_42; } set { _Check_42 = value; } }
        public string Check_43 { get { return _Check_43; } set { _Check_43 = value; } }
        public string Check_44 { get { return _Check_44; } set { _Check_44 = value; } }
        public string Check_45 { get { return _Check_45; } set { _Check_45 = value; } }
        public string Check_46 { get { return _Check_46; } set { _Check_46 = value; } }
        public string Check_47 { get { return _Check_47; } set { _Check_47 = value; } }
        public string Check_48 { get { return _Check_48; } set { _Check_48 = value; } }
        public string Check_49 { get { return _Check_49; } set { _Check_49 = value; } }
        /// <summary>
        /// No Equals or GetHashCode override is declared, so two objects holding identical values
        /// in every slot still compare unequal by default. Comparing or deduplicating them requires
        /// checking the properties one by one.
        /// </summary>
        public string Check_50 { get { return _Check_50; } set { _Check_50 = value; } }
    }
}
