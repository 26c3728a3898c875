/*
 * Holds a flat set of 79 public string properties and has no behaviour of its own. There are three
 * runs of 26, numbered D01 to D26 and prefixed Lbl, Cmb and MD, plus a single Txt_D00. Every
 * property is a plain auto-property with no initializer, so a new instance starts with all 79
 * values null. Callers set and read them directly in any order.
 */
using Serilog;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// No constructor is declared, so only the implicit parameterless one exists. Setters accept
    /// any string, null or empty included, without checks, so anything reading these values has to
    /// cope with null.
    /// </summary>
    public class C_General_Desciption_OPH
    {
        /// <summary>
        /// The Lbl run covers D01 through D26 with no gaps, and the same suffix range repeats in
        /// the Cmb and MD runs, so a suffix that exists in one run exists in the other two.
        /// </summary>
        public string Lbl_D01 { get; set; }
        public string Lbl_D02 { get; set; }
        public string Lbl_D03 { get; set; }
        public string Lbl_D04 { get; set; }
        public string Lbl_D05 { get; set; }
        public string Lbl_D06 { get; set; }
        public string Lbl_D07 { get; set; }
        public string Lbl_D08 { get; set; }
        public string Lbl_D09 { get; set; }
        public string Lbl_D10 { get; set; }
        public string Lbl_D11 { get; set; }
        public string Lbl_D12 { get; set; }
        public string Lbl_D13 { get; set; }
        public string Lbl_D14 { get; set; }
        public string Lbl_D15 { get; set; }
        public string Lbl_D16 { get; set; }
        public string Lbl_D17 { get; set; }
        public string Lbl_D18 { get; set; }
        public string Lbl_D19 { get; set; }
        public string Lbl_D20 { get; set; }
        public string Lbl_D21 { get; set; }
        public string Lbl_D22 { get; set; }
        public string Lbl_D23 { get; set; }
        public string Lbl_D24 { get; set; }
        public string Lbl_D25 { get; set; }
        public string Lbl_D26 { get; set; }
        /// <summary>
        /// Txt_D00 is the only member with suffix D00 and has no counterpart in the other runs.
        /// </summary>
        public string Txt_D00 { get; set; }
        /// <summary>
        /// The Cmb run starts at D01, not D00, so it lines up with the Lbl range rather than with
        /// Txt_D00.
        /// </summary>
        public string Cmb_D01 { get; set; }
        public string Cmb_D02 { get; set; }
        public string Cmb_D03 { get; set; }
        public string Cmb_D04 { get; set; }
        public string Cmb_D05 { get; set; }
        public string Cmb_D06 { get; set; }
        public string Cmb_D07 { get; set; }
        public string Cmb_D08 { get; set; }
        public string Cmb_D09 { get; set; }
        public string Cmb_D10 { get; set; }
        public string Cmb_D11 { get; set; }
        public string Cmb_D12 { get; set; }
        public string Cmb_D13 { get; set; }
        public string Cmb_D14 { get; set; }
        public string Cmb_D15 { get; set; }
        public string Cmb_D16 { get; set; }
        public string Cmb_D17 { get; set; }
        public string Cmb_D18 { get; set; }
        public string Cmb_D19 { get; set; }
        public string Cmb_D20 { get; set; }
        public string Cmb_D21 { get; set; }
        public string Cmb_D22 { get; set; }
        public string Cmb_D23 { get; set; }
        public string Cmb_D24 { get; set; }
        public string Cmb_D25 { get; set; }
        public string Cmb_D26 { get; set; }
        /// <summary>
        /// The MD run closes the class with the same 26 suffixes. Nothing links the runs, so adding
        /// a number to one run does not add it to the others.
        /// </summary>
        public string MD_D01 { get; set; }
        public string MD_D02 { get; set; }
        public string MD_D03 { get; set; }
        public string MD_D04 { get; set; }
        public string MD_D05 { get; set; }
        public string MD_D06 { get; set; }
        public string MD_D07 { get; set; }
        public string MD_D08 { get; set; }
        public string MD_D09 { get; set; }
        public string MD_D10 { get; set; }
        public string MD_D11 { get; set; }
        public string MD_D12 { get; set; }
        public string MD_D13 { get; set; }
        public string MD_D14 { get; set; }
        public string MD_D15 { get; set; }
        public string MD_D16 { get; set; }
        public string MD_D17 { get; set; }
        public string MD_D18 { get; set; }
        public string MD_D19 { get; set; }
        public string MD_D20 { get; set; }
        public string MD_D21 { get; set; }
        public string MD_D22 { get; set; }
        public string MD_D23 { get; set; }
        public string MD_D24 { get; set; }
        public string MD_D25 { get; set; }
        public string MD_D26 { get; set; }
    }

}
