/*
 * Holds three groups of string values, named DATA, Check and Combo, with 51 auto-properties in
 * each group, numbered 0 through 50. The class has no constructor, methods or checks, so it only
 * carries values that other code sets and reads. Every property starts as null and takes any
 * string, empty included, exactly as given. No code here links DATA_n to Check_n or Combo_n with
 * the same number, so the shared numbering is the only thing the groups have in common.
 */
namespace Torlavo.Virtualisation {
    /// <summary>
    /// The class is public and non-sealed and has an implicit parameterless constructor. Any caller
    /// can therefore create an empty instance and fill the properties one at a time, in any order.
    /// </summary>
    public class C_Z_CtrlGaz_General {
        /// <summary>
        /// The DATA group runs from DATA_0 to DATA_50 inclusive, which makes 50 - 0 + 1 = 51
        /// values, not 50. There is no indexer or array behind these properties, so code that needs
        /// the value for a number n must name the property itself, for example through a switch or
        /// by looking up the name "DATA_" + n with reflection.
        /// </summary>
        public string DATA_0 { get; set; }
        public string DATA_1 { get; set; }
        public string DATA_2 { get; set; }
        public string DATA_3 { get; set; }
        public string DATA_4 { get; set; }
        public string DATA_5 { get; set; }
        public string DATA_6 { get; set; }
        public string DATA_7 { get; set; }
        public string DATA_8 { get; set; }
        public string DATA_9 { get; set; }
        public string DATA_10 { get; set; }
        public string DATA_11 { get; set; }
        public string DATA_12 { get; set; }
        public string DATA_13 { get; set; }
        public string DATA_14 { get; set; }
        public string DATA_15 { get; set; }
        public string DATA_16 { get; set; }
        public string DATA_17 { get; set; }
        public string DATA_18 { get; set; }
        public string DATA_19 { get; set; }
        public string DATA_20 { get; set; }
        public string DATA_21 { get; set; }
        public string DATA_22 { get; set; }
        public string DATA_23 { get; set; }
        public string DATA_24 { get; set; }
        public string DATA_25 { get; set; }
        public string DATA_26 { get; set; }
        public string DATA_27 { get; set; }
        public string DATA_28 { get; set; }
        public string DATA_29 { get; set; }
        public string DATA_30 { get; set; }
        public string DATA_31 { get; set; }
        public string DATA_32 { get; set; }
        public string DATA_33 { get; set; }
        public string DATA_34 { get; set; }
        public string DATA_35 { get; set; }
        public string DATA_36 { get; set; }
        public string DATA_37 { get; set; }
        public string DATA_38 { get; set; }
        public string DATA_39 { get; set; }
        public string DATA_40 { get; set; }
        public string DATA_41 { get; set; }
        public string DATA_42 { get; set; }
        public string DATA_43 { get; set; }
        public string DATA_44 { get; set; }
        public string DATA_45 { get; set; }
        public string DATA_46 { get; set; }
        public string DATA_47 { get; set; }
        public string DATA_48 { get; set; }
        public string DATA_49 { get; set; }
        /// <summary>
        /// DATA_50 is the last member of the DATA group. Adding another slot means declaring
        /// DATA_51 by hand, because nothing else here sizes or creates the group.
        /// </summary>
        public string DATA_50 { get; set; }
        /// <summary>
        /// The Check group uses the same 0 to 50 numbering as DATA, 51 values in all. Like the
        /// others it is typed as string rather than bool, so a value is stored as whatever text is
        /// assigned, and null stays null.
        /// </summary>
        public string Check_0 { get; set; }
        public string Check_1 { get; set; }
        public string Check_2 { get; set; }
        public string Check_3 { get; set; }
        public string Check_4 { get; set; }
        public string Check_5 { get; set; }
        public string Check_6 { get; set; }
        public string Check_7 { get; set; }
        public string Check_8 { get; set; }
        public string Check_9 { get; set; }
        public string Check_10 { get; set; }
        public string Check_11 { get; set; }
        public string Check_12 { get; set; }
        public string Check_13 { get; set; }
        public string Check_14 { get; set; }
        public string Check_15 { get; set; }
        public string Check_16 { get; set; }
        public string Check_17 { get; set; }
        public string Check_18 { get; set; }
        public string Check_19 { get; set; }
        public string Check_20 { get; set; }
        public string Check_21 { get; set; }
        public string Check_22 { get; set; }
        public string Check_23 { get; set; }
        public string Check_24 { get; set; }
        public string Check_25 { get; set; }
        public string Check_26 { get; set; }
        public string Check_27 { get; set; }
        public string Check_28 { get; set; }
        public string Check_29 { get; set; }
        public string Check_30 { get; set; }
        public string Check_31 { get; set; }
        public string Check_32 { get; set; }
        public string Check_33 { get; set; }
        public string Check_34 { get; set; }
        public string Check_35 { get; set; }
        public string Check_36 { get; set; }
        public string Check_37 { get; set; }
        public string Check_38 { get; set; }
        public string Check_39 { get; set; }
        public string Check_40 { get; set; }
        public string Check_41 { get; set; }
        public string Check_42 { get; set; }
        public string Check_43 { get; set; }
        public string Check_44 { get; set; }
        public string Check_45 { get; set; }
        public string Check_46 { get; set; }
        public string Check_47 { get; set; }
        public string Check_48 { get; set; }
        public string Check_49 { get; set; }
        /// <summary>
        /// Check_50 ends the Check group, matching DATA_50 as the highest number.
        /// </summary>
        public string Check_50 { get; set; }
        /// <summary>
        /// The Combo group again runs from 0 to 50, giving the third set of 51 string values and
        /// 153 properties in the class in total.
        /// </summary>
        public string Combo_0 { get; set; }
        public string Combo_1 { get; set; }
        public string Combo_2 { get; set; }
        public string Combo_3 { get; set; }
        public string Combo_4 { get; set; }
        public string Combo_5 { get; set; }
        public string Combo_6 { get; set; }
        public string Combo_7 { get; set; }
        public string Combo_8 { get; set; }
        public string Combo_9 { get; set; }
        public string Combo_10 { get; set; }
        public string Combo_11 { get; set; }
        public string Combo_12 { get; set; }
        public string Combo_13 { get; set; }
        public string Combo_14 { get; set; }
        public string Combo_15 { get; set; }
        public string Combo_16 { get; set; }
        public string Combo_17 { get; set; }
        public string Combo_18 { get; set; }
        public string Combo_19 { get; set; }
        public string Combo_20 { get; set; }
        public string Combo_21 { get; set; }
        public string Combo_22 { get; set; }
        public string Combo_23 { get; set; }
        public string Combo_24 { get; set; }
        public string Combo_25 { get; set; }
        public string Combo_26 { get; set; }
        public string Combo_27 { get; set; }
        public string Combo_28 { get; set; }
        public string Combo_29 { get; set; }
        public string Combo_30 { get; set; }
        public string Combo_31 { get; set; }
        public string Combo_32 { get; set; }
        public string Combo_33 { get; set; }
        public string Combo_34 { get; set; }
        public string Combo_35 { get; set; }
        public string Combo_36 { get; set; }
        public string Combo_37 { get; set; }
        public string Combo_38 { get; set; }
        public string Combo_39 { get; set; }
        public string Combo_40 { get; set; }
        public string Combo_41 { get; set; }
        public string Combo_42 { get; set; }
        public string Combo_43 { get; set; }
        public string Combo_44 { get; set; }
        public string Combo_45 { get; set; }
        public string Combo_46 { get; set; }
        public string Combo_47 { get; set; }
        public string Combo_48 { get; set; }
        public string Combo_49 { get; set; }
        /// <summary>
        /// Combo_50 is the last property of the class. Keeping the three groups the same length, if
        /// one is extended, has to be done by hand here, because nothing in the class checks it.
        /// </summary>
        public string Combo_50 { get; set; }
    }
}
