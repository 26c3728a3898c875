/*
 * Holds up to fifty-one strings as a flat record, read and written through numbered properties
 * that have no logic, checks or required order between them.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// A new instance, made with the default parameterless constructor, has every property set to
    /// null, so callers must assign each value they later read.
    /// </summary>
    public class C_Z_Tantiemes_General
    {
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
        /// Each property stores its value independently and accepts any string, including null or
        /// empty, exactly as given; the numbers run from 0 to 50, which gives 51 slots with Data_0
        /// as the first.
        /// </summary>
        public string Data_0 { get; set; }
        public string Data_1 { get; set; }
        public string Data_2 { get; set; }
        public string Data_3 { get; set; }
        public string Data_4 { get; set; }
        public string Data_5 { get; set; }
        public string Data_6 { get; set; }
        public string Data_7 { get; set; }
        public string Data_8 { get; set; }
        public string Data_9 { get; set; }
        public string Data_10 { get; set; }
        public string Data_11 { get; set; }
        public string Data_12 { get; set; }
        public string Data_13 { get; set; }
        public string Data_14 { get; set; }
        public string Data_15 { get; set; }
        public string Data_16 { get; set; }
        public string Data_17 { get; set; }
        public string Data_18 { get; set; }
        public string Data_19 { get; set; }
        public string Data_20 { get; set; }
        public string Data_21 { get; set; }
        public string Data_22 { get; set; }
        public string Data_23 { get; set; }
        public string Data_24 { get; set; }
        public string Data_25 { get; set; }
        public string Data_26 { get; set; }
        public string Data_27 { get; set; }
        public string Data_28 { get; set; }
        public string Data_29 { get; set; }
        public string Data_30 { get; set; }
        public string Data_31 { get; set; }
        public string Data_32 { get; set; }
        public string Data_33 { get; set; }
        public string Data_34 { get; set; }
        public string Data_35 { get; set; }
        public string Data_36 { get; set; }
        public string Data_37 { get; set; }
        public string Data_38 { get; set; }
        public string Data_39 { get; set; }
        public string Data_40 { get; set; }
        public string Data_41 { get; set; }
        public string Data_42 { get; set; }
        public string Data_43 { get; set; }
        public string Data_44 { get; set; }
        public string Data_45 { get; set; }
        public string Data_46 { get; set; }
        public string Data_47 { get; set; }
        public string Data_48 { get; set; }
        public string Data_49 { get; set; }
        /// <summary>
        /// Data_50 is the last slot, so a fifty-second value has no property to go in on this type.
        /// </summary>
        public string Data_50 { get; set; }

    }
}
