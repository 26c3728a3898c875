/*
 * Computes a building's heating need and its heating consumption per energy from per-departement
 * climate tables, the envelope and a collection of installations, each of which holds generators.
 * Run chains three steps that must stay in order. Calcul_Bch derives the corrected degree-hours,
 * the factors F1 and Rrp and the need Bch1. Calcul_Cch first runs CTchx to size the generators and
 * share load within dependent pairs, then sends each installation to a method chosen by its id,
 * which writes each generator's Cch1 from Bch1. Sorties sums those Cch1 values by energy into the
 * read-only outputs, and all intermediate and final results stay in fields of the batiment.
 */
using System;

namespace DPE
{

	/// <summary>
	/// AutoDual exposes the public members to COM clients: the properties, the read-only results
	/// and the define_, add_ and computation methods. One instance holds the inputs, the
	/// constructor's tables and every intermediate result, so it carries one calculation at a time.
	/// </summary>
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
	public class batiment
	{
		/// <summary>
		/// Replaced by define_enveloppe. Calcul_Bch calls its calcul_GV with SH before GV, GV1,
		/// hsp, Sse and inertie are read.
		/// </summary>
		public enveloppe enveloppe { get; set; }
        /// <summary>
        /// Index into every climate table. DHcor refuses values outside 1 to 96, and CTchx and
        /// installations 2, 6 and 9 also index Fch and T_base with it, so it must be set before
        /// Run.
        /// </summary>
        public int departement { get; set; }
		/// <summary>
		/// Must be 0 or more. Above 800 it lowers the winter zone, and through C3 every unit of
		/// altitude adds to the corrected degree-hours (see DHcor).
		/// </summary>
		public int altitude { get; set; }
        /// <summary>
        /// Whole-building area: the volume is hsp × SH, each installation's S_ratio is Sh_chauffee
        /// / SH, and Cch_ep_m2 is divided by it.
        /// </summary>
        public double SH { get; set; }
        /// <summary>
        /// Installations in calculation order. The position is the index quoted in error messages,
        /// and Calcul_Bch refuses an empty collection.
        /// </summary>
        public Comcollections installation_collection;
		
        /// <summary>
        /// Building-wide generator count; CTchx adds each installation's generator count to it.
        /// </summary>
        internal int Nbre_gen;
		/// <summary>
		/// 99 slots of generator names seen so far. CTchx resets them and refills them to spot a
		/// name that appears more than once across installations.
		/// </summary>
		internal string[] Name_gen;
        /// <summary>
        /// Sum, over the generators CTchx counts, of Pn × 1000 / (GV × (19 - Tbase)). Most Tchx
        /// values are divided by it to give Tchx_dim.
        /// </summary>
        private double Cdimref; 
        /// <summary>
        /// Corrected degree-hours set by DHcor; Calcul_Bch multiplies BV1 by it.
        /// </summary>
        private double DHcor1;
	    /// <summary>
	    /// Set by F(); BV1 keeps the (1 - F1) share of GV1.
	    /// </summary>
	    private double F1;
	    private double BV1;
	    private double Bch1;
		/// <summary>
		/// Per-departement tables sized 97: index 1 to 96 is the departement number and index 0
		/// stays unused. The constructor fills them, and no other code writes to them.
		/// </summary>
		private double[] Nref;
		private double[] Dhref;
		private double[] Pref;
		private double[] C3;
		private double[] C4;
		private double[] Zone_ete;
		private double[] Zone_hiver;
		/// <summary>
		/// Copy of T_base[departement] that CTchx takes for the Cdimref sum.
		/// </summary>
		private double Tbase;
        /// <summary>
        /// Default value for installations 2 and 6 when their own Fch is 0.
        /// </summary>
        private double[] Fch;
		private double[] T_base;

		/// <summary>
		/// Winter zone after the altitude step in DHcor, from 1 to 3. F() and
		/// Calcul_Cch_installation_9 branch on it.
		/// </summary>
		private double zone_hiv;
		/// <summary>
		/// C2, dN, E, X and alpha are intermediates of DHcor and F() kept as fields. Of this group,
		/// only Rrp is read outside its method, by Calcul_Bch.
		/// </summary>
		private double C2;
		private double dN; 
		private double E;
		private double X;
		private double alpha;
		private double Rrp;

		/// <summary>
		/// Set to SH at the start of Calcul_Cch; each S_ratio is divided by it.
		/// </summary>
		internal double Stotal;
		/// <summary>
		/// Sorties writes these totals, except Cch_solaire1 and Cch_appoint_elec1, which the
		/// installation methods accumulate during Calcul_Cch. The getters below expose them.
		/// </summary>
		internal double Cch1;
        internal double Cch_electricite1;
        internal double Cch_gaz1;
        internal double Cch_fioul1;
		internal double Cch_bois1;
		internal double Cch_RCU1;
        internal double Cch_propane1;
		internal double Cch_ep_m2_1;
        internal double Cch_charbon1;
        internal double Cch_solaire1;
        internal double Cch_appoint_elec1;

		#region Défintion des variables en lecture seule
        /// <summary>
        /// These read 0 until the step that writes them has run: BV and Bch after Calcul_Bch,
        /// Cch_solaire and Cch_appoint_elec after Calcul_Cch, the rest after Sorties.
        /// </summary>
        public double BV { get { return BV1; } }
		public double Cch_solaire { get { return Cch_solaire1; } }
        public double Cch_appoint_elec { get { return Cch_appoint_elec1; } }
        public double Cch { get { return Cch1; } }
        public double Cch_electricite { get { return Cch_electricite1; } }
        public double Cch_gaz { get { return Cch_gaz1; } }
        public double Cch_fioul { get { return Cch_fioul1; } }
        public double Cch_bois { get { return Cch_bois1; } }
        public double Cch_RCU { get { return Cch_RCU1; } }
        public double Cch_propane { get { return Cch_propane1; } }
        public double Cch_charbon { get { return Cch_charbon1; } }
        public double Cch_ep_m2 { get { return Cch_ep_m2_1; } }
        public double Bch { get { return Bch1; } }
		#endregion


        /// <summary>
        /// Starts with an empty envelope and no installations. Properties, define_enveloppe and
        /// add_installation must supply them before Run, since Calcul_Bch refuses an empty
        /// collection.
        /// </summary>
        public batiment() 
        {
            enveloppe = new enveloppe();
            installation_collection = new Comcollections();

            Stotal = 0;
            Name_gen = new string[99];
            Nref = new double[97];
            Dhref = new double[97];
            Pref = new double[97];
            T_base = new double[97];
            C3 = new double[97];
            C4 = new double[97];
            Zone_ete = new double[97];
            Zone_hiver = new double[97];
            Fch = new double[97];
            // Each row sets one departement's entry in the seven tables. DHcor reads C4 only as
            // zero or non-zero, to choose C2, and Zone_hiver feeds zone_hiv.
            Nref[1] = 4900; Dhref[1] = 55000; Pref[1] = 80; C3[1] = 1.5; C4[1] = 0; Zone_ete[1] = 3; Zone_hiver[1] = 1;
            Nref[2] = 5800; Dhref[2] = 67000; Pref[2] = 73; C3[2] = 0; C4[2] = 0; Zone_ete[2] = 1; Zone_hiver[2] = 1;
            Nref[3] = 5100; Dhref[3] = 55000; Pref[3] = 79; C3[3] = 1.5; C4[3] = 0; Zone_ete[3] = 3; Zone_hiver[3] = 1;
            Nref[4] = 4100; Dhref[4] = 45000; Pref[4] = 132; C3[4] = 1.5; C4[4] = 0; Zone_ete[4] = 4; Zone_hiver[4] = 2;
            Nref[5] = 4200; Dhref[5] = 47000; Pref[5] = 130; C3[5] = 1.5; C4[5] = 0; Zone_ete[5] = 4; Zone_hiver[5] = 1;
            Nref[6] = 3900; Dhref[6] = 31000; Pref[6] = 135; C3[6] = 1.8; C4[6] = 5; Zone_ete[6] = 4; Zone_hiver[6] = 3;
            Nref[7] = 4900; Dhref[7] = 53000; Pref[7] = 105; C3[7] = 1.5; C4[7] = 0; Zone_ete[7] = 4; Zone_hiver[7] = 2;
            Nref[8] = 5600; Dhref[8] = 64000; Pref[8] = 71; C3[8] = 0; C4[8] = 0; Zone_ete[8] = 2; Zone_hiver[8] = 1;
            Nref[9] = 4400; Dhref[9] = 41000; Pref[9] = 110; C3[9] = 1.5; C4[9] = 0; Zone_ete[9] = 3; Zone_hiver[9] = 2;
            Nref[10] = 5500; Dhref[10] = 64000; Pref[10] = 74; C3[10] = 0; C4[10] = 0; Zone_ete[10] = 2; Zone_hiver[10] = 1;
            Nref[11] = 4000; Dhref[11] = 36000; Pref[11] = 115; C3[11] = 1.8; C4[11] = 5; Zone_ete[11] = 4; Zone_hiver[11] = 3;
            Nref[12] = 4400; Dhref[12] = 45000; Pref[12] = 95; C3[12] = 1.5; C4[12] = 0; Zone_ete[12] = 3; Zone_hiver[12] = 2;
            Nref[13] = 4000; Dhref[13] = 36000; Pref[13] = 132; C3[13] = 1.8; C4[13] = 5; Zone_ete[13] = 4; Zone_hiver[13] = 3;
            Nref[14] = 5700; Dhref[14] = 61000; Pref[14] = 79; C3[14] = 0; C4[14] = 5; Zone_ete[14] = 1; Zone_hiver[14] = 1;
            Nref[15] = 5000; Dhref[15] = 54000; Pref[15] = 87; C3[15] = 1.5; C4[15] = 0; Zone_ete[15] = 3; Zone_hiver[15] = 1;
            Nref[16] = 5000; Dhref[16] = 48000; Pref[16] = 87; C3[16] = 0; C4[16] = 0; Zone_ete[16] = 3; Zone_hiver[16] = 2;
            Nref[17] = 5000; Dhref[17] = 48000; Pref[17] = 88; C3[17] = 0; C4[17] = 5; Zone_ete[17] = 3; Zone_hiver[17] = 2;
            Nref[18] = 5300; Dhref[18] = 58000; Pref[18] = 79; C3[18] = 0; C4[18] = 0; Zone_ete[18] = 2; Zone_hiver[18] = 2;
            Nref[19] = 5000; Dhref[19] = 48000; Pref[19] = 85; C3[19] = 1.5; C4[19] = 0; Zone_ete[19] = 3; Zone_hiver[19] = 1;
            Nref[20] = 4200; Dhref[20] = 34000; Pref[20] = 126; C3[20] = 1.8; C4[20] = 5; Zone_ete[20] = 4; Zone_hiver[20] = 3;
            Nref[21] = 4000; Dhref[21] = 32000; Pref[21] = 126; C3[21] = 1.8; C4[21] = 5; Zone_ete[21] = 4; Zone_hiver[21] = 3;
            Nref[22] = 4900; Dhref[22] = 57000; Pref[22] = 73; C3[22] = 1.5; C4[22] = 0; Zone_ete[22] = 3; Zone_hiver[22] = 1;
            Nref[23] = 5400; Dhref[23] = 51000; Pref[23] = 79; C3[23] = 0; C4[23] = 5; Zone_ete[23] = 1; Zone_hiver[23] = 2;
            Nref[24] = 5200; Dhref[24] = 56000; Pref[24] = 84; C3[24] = 1.5; C4[24] = 0; Zone_ete[24] = 3; Zone_hiver[24] = 1;
            Nref[25] = 5000; Dhref[25] = 48000; Pref[25] = 87; C3[25] = 0; C4[25] = 0; Zone_ete[25] = 3; Zone_hiver[25] = 2;
            Nref[26] = 5000; Dhref[26] = 57000; Pref[26] = 71; C3[26] = 1.5; C4[26] = 0; Zone_ete[26] = 3; Zone_hiver[26] = 1;
            Nref[27] = 4800; Dhref[27] = 53000; Pref[27] = 110; C3[27] = 1.5; C4[27] = 0; Zone_ete[27] = 4; Zone_hiver[27] = 2;
            Nref[28] = 5000; Dhref[28] = 58000; Pref[28] = 78; C3[28] = 0; C4[28] = 5; Zone_ete[28] = 3; Zone_hiver[28] = 1;
            Nref[29] = 5600; Dhref[29] = 63000; Pref[29] = 78; C3[29] = 0; C4[29] = 0; Zone_ete[29] = 2; Zone_hiver[29] = 1;
            Nref[30] = 5800; Dhref[30] = 55000; Pref[30] = 79; C3[30] = 0; C4[30] = 5; Zone_ete[30] = 1; Zone_hiver[30] = 2;
            Nref[31] = 4000; Dhref[31] = 36000; Pref[31] = 120; C3[31] = 1.8; C4[31] = 5; Zone_ete[31] = 4; Zone_hiver[31] = 3;
            Nref[32] = 4500; Dhref[32] = 44000; Pref[32] = 98; C3[32] = 1.5; C4[32] = 0; Zone_ete[32] = 3; Zone_hiver[32] = 2;
            Nref[33] = 4800; Dhref[33] = 50000; Pref[33] = 92; C3[33] = 0; C4[33] = 0; Zone_ete[33] = 3; Zone_hiver[33] = 2;
            Nref[34] = 4500; Dhref[34] = 41000; Pref[34] = 91; C3[34] = 0; C4[34] = 5; Zone_ete[34] = 3; Zone_hiver[34] = 2;
            Nref[35] = 4100; Dhref[35] = 38000; Pref[35] = 115; C3[35] = 1.8; C4[35] = 5; Zone_ete[35] = 4; Zone_hiver[35] = 3;
            Nref[36] = 5300; Dhref[36] = 53000; Pref[36] = 79; C3[36] = 0; C4[36] = 5; Zone_ete[36] = 1; Zone_hiver[36] = 2;
            Nref[37] = 5300; Dhref[37] = 59000; Pref[37] = 84; C3[37] = 0; C4[37] = 0; Zone_ete[37] = 2; Zone_hiver[37] = 2;
            Nref[38] = 5300; Dhref[38] = 57000; Pref[38] = 85; C3[38] = 0; C4[38] = 0; Zone_ete[38] = 2; Zone_hiver[38] = 2;
            Nref[39] = 4800; Dhref[39] = 55000; Pref[39] = 100; C3[39] = 1.5; C4[39] = 0; Zone_ete[39] = 3; Zone_hiver[39] = 1;
            Nref[40] = 4900; Dhref[40] = 55000; Pref[40] = 74; C3[40] = 1.5; C4[40] = 0; Zone_ete[40] = 3; Zone_hiver[40] = 1;
            Nref[41] = 4400; Dhref[41] = 42000; Pref[41] = 94; C3[41] = 0; C4[41] = 5; Zone_ete[41] = 3; Zone_hiver[41] = 2;
            Nref[42] = 5400; Dhref[42] = 59000; Pref[42] = 82; C3[42] = 0; C4[42] = 0; Zone_ete[42] = 2; Zone_hiver[42] = 2;
            Nref[43] = 4900; Dhref[43] = 52000; Pref[43] = 83; C3[43] = 1.5; C4[43] = 0; Zone_ete[43] = 3; Zone_hiver[43] = 1;
            Nref[44] = 5000; Dhref[44] = 54000; Pref[44] = 92; C3[44] = 1.5; C4[44] = 0; Zone_ete[44] = 3; Zone_hiver[44] = 1;
            Nref[45] = 4900; Dhref[45] = 48000; Pref[45] = 82; C3[45] = 0; C4[45] = 5; Zone_ete[45] = 2; Zone_hiver[45] = 2;
            Nref[46] = 5400; Dhref[46] = 61000; Pref[46] = 78; C3[46] = 0; C4[46] = 0; Zone_ete[46] = 2; Zone_hiver[46] = 1;
            Nref[47] = 4600; Dhref[47] = 45000; Pref[47] = 88; C3[47] = 1.5; C4[47] = 0; Zone_ete[47] = 3; Zone_hiver[47] = 2;
            Nref[48] = 5000; Dhref[48] = 53000; Pref[48] = 87; C3[48] = 0; C4[48] = 0; Zone_ete[48] = 3; Zone_hiver[48] = 2;
            Nref[49] = 4600; Dhref[49] = 48000; Pref[49] = 100; C3[49] = 1.5; C4[49] = 0; Zone_ete[49] = 4; Zone_hiver[49] = 2;
            Nref[50] = 5200; Dhref[50] = 55000; Pref[50] = 83; C3[50] = 0; C4[50] = 0; Zone_ete[50] = 2; Zone_hiver[50] = 2;
            Nref[51] = 5700; Dhref[51] = 56000; Pref[51] = 76; C3[51] = 0; C4[51] = 5; Zone_ete[51] = 1; Zone_hiver[51] = 2;
            Nref[52] = 5600; Dhref[52] = 65000; Pref[52] = 74; C3[52] = 0; C4[52] = 0; Zone_ete[52] = 2; Zone_hiver[52] = 1;
            Nref[53] = 5200; Dhref[53] = 59000; Pref[53] = 73; C3[53] = 1.5; C4[53] = 0; Zone_ete[53] = 2; Zone_hiver[53] = 1;
            Nref[54] = 5200; Dhref[54] = 56000; Pref[54] = 81; C3[54] = 0; C4[54] = 0; Zone_ete[54] = 2; Zone_hiver[54] = 2;
            Nref[55] = 5800; Dhref[55] = 71000; Pref[55] = 69; C3[55] = 0; C4[55] = 0; Zone_ete[55] = 2; Zone_hiver[55] = 1;
            Nref[56] = 5600; Dhref[56] = 68000; Pref[56] = 71; C3[56] = 0; C4[56] = 0; Zone_ete[56] = 2; Zone_hiver[56] = 1;
            Nref[57] = 5100; Dhref[57] = 48000; Pref[57] = 79; C3[57] = 0; C4[57] = 5; Zone_ete[57] = 1; Zone_hiver[57] = 2;
            Nref[58] = 5600; Dhref[58] = 68000; Pref[58] = 69; C3[58] = 0; C4[58] = 0; Zone_ete[58] = 2; Zone_hiver[58] = 1;
            Nref[59] = 5200; Dhref[59] = 56000; Pref[59] = 76; C3[59] = 1.5; C4[59] = 0; Zone_ete[59] = 2; Zone_hiver[59] = 1;
            Nref[60] = 5500; Dhref[60] = 60000; Pref[60] = 69; C3[60] = 0; C4[60] = 5; Zone_ete[60] = 1; Zone_hiver[60] = 1;
            Nref[61] = 5700; Dhref[61] = 65000; Pref[61] = 75; C3[61] = 0; C4[61] = 0; Zone_ete[61] = 1; Zone_hiver[61] = 1;
            Nref[62] = 5600; Dhref[62] = 62000; Pref[62] = 79; C3[62] = 0; C4[62] = 0; Zone_ete[62] = 1; Zone_hiver[62] = 1;
            Nref[63] = 5500; Dhref[63] = 60000; Pref[63] = 69; C3[63] = 0; C4[63] = 5; Zone_ete[63] = 1; Zone_hiver[63] = 1;
            Nref[64] = 4800; Dhref[64] = 50000; Pref[64] = 83; C3[64] = 1.5; C4[64] = 0; Zone_ete[64] = 3; Zone_hiver[64] = 1;
            Nref[65] = 4200; Dhref[65] = 35000; Pref[65] = 98; C3[65] = 1.8; C4[65] = 5; Zone_ete[65] = 3; Zone_hiver[65] = 2;
            Nref[66] = 4600; Dhref[66] = 43000; Pref[66] = 98; C3[66] = 1.5; C4[66] = 0; Zone_ete[66] = 3; Zone_hiver[66] = 2;
            Nref[67] = 3700; Dhref[67] = 30000; Pref[67] = 130; C3[67] = 1.8; C4[67] = 5; Zone_ete[67] = 4; Zone_hiver[67] = 3;
            Nref[68] = 5200; Dhref[68] = 63000; Pref[68] = 66; C3[68] = 1.5; C4[68] = 0; Zone_ete[68] = 2; Zone_hiver[68] = 1;
            Nref[69] = 5300; Dhref[69] = 64000; Pref[69] = 69; C3[69] = 1.5; C4[69] = 0; Zone_ete[69] = 2; Zone_hiver[69] = 1;
            Nref[70] = 4900; Dhref[70] = 54000; Pref[70] = 80; C3[70] = 1.5; C4[70] = 0; Zone_ete[70] = 3; Zone_hiver[70] = 1;
            Nref[71] = 5300; Dhref[71] = 62000; Pref[71] = 71; C3[71] = 1.5; C4[71] = 0; Zone_ete[71] = 2; Zone_hiver[71] = 1;
            Nref[72] = 5200; Dhref[72] = 57000; Pref[72] = 74; C3[72] = 1.5; C4[72] = 0; Zone_ete[72] = 3; Zone_hiver[72] = 1;
            Nref[73] = 5300; Dhref[73] = 57000; Pref[73] = 82; C3[73] = 0; C4[73] = 0; Zone_ete[73] = 2; Zone_hiver[73] = 2;
            Nref[74] = 4600; Dhref[74] = 55000; Pref[74] = 100; C3[74] = 1.5; C4[74] = 0; Zone_ete[74] = 3; Zone_hiver[74] = 1;
            Nref[75] = 4900; Dhref[75] = 58000; Pref[75] = 80; C3[75] = 1.5; C4[75] = 0; Zone_ete[75] = 3; Zone_hiver[75] = 1;
            Nref[76] = 5100; Dhref[76] = 55000; Pref[76] = 66; C3[76] = 0; C4[76] = 0; Zone_ete[76] = 2; Zone_hiver[76] = 1;
            Nref[77] = 5500; Dhref[77] = 58000; Pref[77] = 76; C3[77] = 0; C4[77] = 5; Zone_ete[77] = 1; Zone_hiver[77] = 1;
            Nref[78] = 5500; Dhref[78] = 62000; Pref[78] = 72; C3[78] = 0; C4[78] = 0; Zone_ete[78] = 2; Zone_hiver[78] = 1;
            Nref[79] = 5800; Dhref[79] = 66000; Pref[79] = 72; C3[79] = 0; C4[79] = 0; Zone_ete[79] = 2; Zone_hiver[79] = 1;
            Nref[80] = 5300; Dhref[80] = 56000; Pref[80] = 85; C3[80] = 0; C4[80] = 0; Zone_ete[80] = 2; Zone_hiver[80] = 2;
            Nref[81] = 5800; Dhref[81] = 64000; Pref[81] = 73; C3[81] = 0; C4[81] = 5; Zone_ete[81] = 1; Zone_hiver[81] = 1;
            Nref[82] = 4400; Dhref[82] = 45000; Pref[82] = 100; C3[82] = 1.5; C4[82] = 0; Zone_ete[82] = 3; Zone_hiver[82] = 2;
            Nref[83] = 4800; Dhref[83] = 51000; Pref[83] = 90; C3[83] = 0; C4[83] = 0; Zone_ete[83] = 3; Zone_hiver[83] = 2;
            Nref[84] = 3900; Dhref[84] = 31000; Pref[84] = 132; C3[84] = 1.8; C4[84] = 5; Zone_ete[84] = 4; Zone_hiver[84] = 3;
            Nref[85] = 4600; Dhref[85] = 44000; Pref[85] = 126; C3[85] = 1.5; C4[85] = 0; Zone_ete[85] = 4; Zone_hiver[85] = 2;
            Nref[86] = 5200; Dhref[86] = 50000; Pref[86] = 85; C3[86] = 0; C4[86] = 5; Zone_ete[86] = 2; Zone_hiver[86] = 2;
            Nref[87] = 5300; Dhref[87] = 56000; Pref[87] = 86; C3[87] = 0; C4[87] = 0; Zone_ete[87] = 2; Zone_hiver[87] = 2;
            Nref[88] = 5200; Dhref[88] = 54000; Pref[88] = 86; C3[88] = 1.5; C4[88] = 0; Zone_ete[88] = 3; Zone_hiver[88] = 1;
            Nref[89] = 5300; Dhref[89] = 62000; Pref[89] = 71; C3[89] = 1.5; C4[89] = 0; Zone_ete[89] = 2; Zone_hiver[89] = 1;
            Nref[90] = 5400; Dhref[90] = 62000; Pref[90] = 76; C3[90] = 0; C4[90] = 0; Zone_ete[90] = 2; Zone_hiver[90] = 1;
            Nref[91] = 5300; Dhref[91] = 63000; Pref[91] = 70; C3[91] = 1.5; C4[91] = 0; Zone_ete[91] = 2; Zone_hiver[91] = 1;
            Nref[92] = 5500; Dhref[92] = 61000; Pref[92] = 72; C3[92] = 0; C4[92] = 0; Zone_ete[92] = 2; Zone_hiver[92] = 1;
            Nref[93] = 5300; Dhref[93] = 58000; Pref[93] = 66; C3[93] = 0; C4[93] = 0; Zone_ete[93] = 2; Zone_hiver[93] = 1;
            Nref[94] = 5300; Dhref[94] = 58000; Pref[94] = 66; C3[94] = 0; C4[94] = 0; Zone_ete[94] = 2; Zone_hiver[94] = 1;
            Nref[95] = 5300; Dhref[95] = 58000; Pref[95] = 66; C3[95] = 0; C4[95] = 0; Zone_ete[95] = 2; Zone_hiver[95] = 1;
            Nref[96] = 5500; Dhref[96] = 61000; Pref[96] = 72; C3[96] = 0; C4[96] = 0; Zone_ete[96] = 2; Zone_hiver[96] = 1;


            // These values are used only when an installation with id 2 or 6 leaves its own Fch at
            // 0.
            Fch[1] = 0.26; Fch[2] = 0.243; Fch[3] = 0.290; Fch[4] = 0.424; Fch[5] = 0.415; Fch[6] = 0.670; Fch[7] = 0.369;
            Fch[8] = 0.243; Fch[9] = 0.400; Fch[10] = 0.224; Fch[11] = 0.400; Fch[12] = 0.360; Fch[13] = 0.447; Fch[14] = 0.334;
            Fch[15] = 0.292; Fch[16] = 0.440; Fch[17] = 0.440; Fch[18] = 0.255; Fch[19] = 0.298; Fch[20] = 0.520; Fch[21] = 0.520;
            Fch[22] = 0.224; Fch[23] = 0.350; Fch[24] = 0.298; Fch[25] = 0.378; Fch[26] = 0.238; Fch[27] = 0.369; Fch[28] = 0.270;
            Fch[29] = 0.251; Fch[30] = 0.363; Fch[31] = 0.510; Fch[32] = 0.333; Fch[33] = 0.333; Fch[34] = 0.378; Fch[35] = 0.483;
            Fch[36] = 0.329; Fch[37] = 0.255; Fch[38] = 0.261; Fch[39] = 0.261; Fch[40] = 0.238; Fch[41] = 0.391; Fch[42] = 0.261;
            Fch[43] = 0.252; Fch[44] = 0.292; Fch[45] = 0.350; Fch[46] = 0.251; Fch[47] = 0.330; Fch[48] = 0.337; Fch[49] = 0.360;
            Fch[50] = 0.350; Fch[51] = 0.334; Fch[52] = 0.215; Fch[53] = 0.224; Fch[54] = 0.329; Fch[55] = 0.208; Fch[56] = 0.215;
            Fch[57] = 0.329; Fch[58] = 0.186; Fch[59] = 0.260; Fch[60] = 0.225; Fch[61] = 0.234; Fch[62] = 0.334; Fch[63] = 0.225;
            Fch[64] = 0.292; Fch[65] = 0.677; Fch[66] = 0.333; Fch[67] = 0.483; Fch[68] = 0.186; Fch[69] = 0.88214; Fch[70] = 0.252;
            Fch[71] = 0.238; Fch[72] = 0.244; Fch[73] = 0.279; Fch[74] = 0.297; Fch[75] = 0.260; Fch[76] = 0.240; Fch[77] = 0.270;
            Fch[78] = 0.240; Fch[79] = 0.240; Fch[80] = 0.440; Fch[81] = 0.230; Fch[82] = 0.333; Fch[83] = 0.333; Fch[84] = 0.684;
            Fch[85] = 0.424; Fch[86] = 0.35; Fch[87] = 0.295; Fch[88] = 0.298; Fch[89] = 0.224; Fch[90] = 0.243; Fch[91] = 0.214;
            Fch[92] = 0.240; Fch[93] = 0.240; Fch[94] = 0.240; Fch[95] = 0.24; Fch[96] = 0.24;
            
            // Read through Tbase by CTchx for Cdimref, and directly by Calcul_Cch_installation_9.
            T_base[1] = -10.0; T_base[2] = -7.0; T_base[3] = -8.0; T_base[4] = -8.0; T_base[5] = -10.0; T_base[6] = -5.0; T_base[7] = -6.0; T_base[8] = -10.0; T_base[9] = -5.0;
            T_base[10] = -10.0; T_base[11] = -5.0; T_base[12] = -8.0; T_base[13] = -5.0; T_base[14] = -7.0; T_base[15] = -8.0; T_base[16] = -5.0; T_base[17] = -5.0;
            T_base[18] = -7.0; T_base[19] = -8.0; T_base[20] = -2.0; T_base[21] = -2.0; T_base[22] = -10.0; T_base[23] = -4.0; T_base[24] = -8.0; T_base[25] = -5.0;
            T_base[26] = -12.0; T_base[27] = -6.0; T_base[28] = -7.0; T_base[29] = -7.0; T_base[30] = -4.0; T_base[31] = -5.0; T_base[32] = -5.0; T_base[33] = -5.0;
            T_base[34] = -5.0; T_base[35] = -5.0; T_base[36] = -5.0; T_base[37] = -7.0; T_base[38] = -7.0; T_base[39] = -10.0; T_base[40] = -10.0; T_base[41] = -5.0;
            T_base[42] = -7.0; T_base[43] = -10.0; T_base[44] = -8.0; T_base[45] = -5.0; T_base[46] = -7.0; T_base[47] = -6.0; T_base[48] = -5.0; T_base[49] = -8.0;
            T_base[50] = -7.0; T_base[51] = -4.0; T_base[52] = -10.0; T_base[53] = -12.0; T_base[54] = -7.0; T_base[55] = -15.0; T_base[56] = -12.0; T_base[57] = -4.0;
            T_base[58] = -15.0; T_base[59] = -10.0; T_base[60] = -9.0; T_base[61] = -7.0; T_base[62] = -7.0; T_base[63] = -9.0; T_base[64] = -8.0; T_base[65] = -5.0;
            T_base[66] = -5.0; T_base[67] = -5.0; T_base[68] = -15.0; T_base[69] = -15.0; T_base[70] = -10.0; T_base[71] = -12.0; T_base[72] = -10.0; T_base[73] = -7.0;
            T_base[74] = -10.0; T_base[75] = -10.0; T_base[76] = -5.0; T_base[77] = -7.0; T_base[78] = -7.0; T_base[79] = -7.0; T_base[80] = -7.0; T_base[81] = -9.0;
            T_base[82] = -5.0; T_base[83] = -5.0; T_base[84] = -5.0; T_base[85] = -6.0; T_base[86] = -5.0; T_base[87] = -7.0; T_base[88] = -8.0; T_base[89] = -15.0;
            T_base[90] = -10.0; T_base[91] = -15.0; T_base[92] = -7.0; T_base[93] = -7.0; T_base[94] = -7.0; T_base[95] = -7.0; T_base[96] = -7.0;

        }

		/// <summary>
		/// Must run before Calcul_Cch, because every installation method multiplies by Bch1. Bch1 =
		/// (1 - F1) × GV1 × DHcor1 / 1000 - Xbch × Rrp, where Xbch sums (Prs1 + Prs2) × Sh_chauffee
		/// over the installations.
		/// </summary>
		public void Calcul_Bch() 
		{
			// GV must be computed first, because GVV below, F() and CTchx all read it.
			enveloppe.calcul_GV(SH);
			double Xbch = 0;
			// An empty collection is refused before any sum is taken.
			if(installation_collection.Count <= 0) { throw new System.ArgumentException("Il n'y a pas d'installation dans le bâtiment."); }
			for(int i = 0; i < installation_collection.Count; i++) 
			{
				// Example: Prs1 = 2, Prs2 = 1 and Sh_chauffee = 50 add 150 to Xbch.
				Xbch = Xbch + (installation_collection[i].Prs1 + installation_collection[i].Prs2) * installation_collection[i].Sh_chauffee;
				// Because hsp is checked inside the loop, a bad value is refused at the first
				// installation, before any INT call.
				if (enveloppe.hsp <= 0) { throw new System.ArgumentException("Le paramètre doit avoir une valeur supérieure à 0", "hsp"); }
                double V = enveloppe.hsp * SH; 
                // GV per unit of volume. Every installation's INT receives the same value.
                double GVV = enveloppe.GV / V;
				installation_collection[i].INT(GVV);
			} 
			// DHcor must come before F(), because F() reads DHcor1 and zone_hiv.
			DHcor();
		    F();
            // Example: GV1 = 200 and F1 = 0.4 give BV1 = 120. With DHcor1 = 66647, Bch1 = 120 ×
            // 66647 / 1000 ≈ 7998 before Xbch × Rrp is subtracted.
            BV1 = (1 - F1) * enveloppe.GV1;
            Bch1 = BV1 * DHcor1;
            Bch1 = Bch1 / 1000;
            Bch1 = Bch1 - Xbch * Rrp;
		}

		/// <summary>
		/// Relies on Bch1 and zone_hiv from Calcul_Bch. CTchx runs first because it sets each
		/// installation's Nbre_gen and each generator's Part_Efchauf and final load tables, which
		/// the per-id methods read.
		/// </summary>
		public void Calcul_Cch() 
		{
			// Stotal mirrors SH, so each installation's share is taken of the whole building area.
			Stotal = SH;
			CTchx();
			// Installation methods 2, 6 and 10 accumulate into these totals with +=, so they are
			// zeroed here. Without this, a second call would add onto the previous run.
			Cch_appoint_elec1 = 0;
			Cch_solaire1 = 0;
			for(int i = 0; i < installation_collection.Count; i++) 
			{
				// Example: Sh_chauffee = 60 with SH = 100 gives S_ratio = 0.6. Nothing requires
				// the ratios of all installations to sum to 1.
				if(installation_collection[i].Sh_chauffee <= 0) { throw new System.ArgumentException("La surface chauffée par l'installation " + i + " doit être supérieur à 0.", "installation_collection[a].Sh_chauffee"); }
				installation_collection[i].S_ratio = installation_collection[i].Sh_chauffee / Stotal;
				// Each id runs the method of the same number.
				switch(installation_collection[i].id) 
				{
					case installation.id_installation.installation_1:
						Calcul_Cch_installation_1(i);
						break;
					case installation.id_installation.installation_2:
						Calcul_Cch_installation_2(i);
						break;
					case installation.id_installation.installation_3:
						Calcul_Cch_installation_3(i);
						break;
					case installation.id_installation.installation_4:
						Calcul_Cch_installation_4(i);
						break;
					case installation.id_installation.installation_5:
						Calcul_Cch_installation_5(i);
						break;
					case installation.id_installation.installation_6:
						Calcul_Cch_installation_6(i);
						break;
					case installation.id_installation.installation_7:
						Calcul_Cch_installation_7(i);
						break;
					case installation.id_installation.installation_8:
						Calcul_Cch_installation_8(i);
						break;
					case installation.id_installation.installation_9:
						Calcul_Cch_installation_9(i);
						break;
					case installation.id_installation.installation_10:
						Calcul_Cch_installation_10(i);
						break;
					case installation.id_installation.installation_11:
						Calcul_Cch_installation_11(i);
						break;
					// An unset id stops the loop by throwing, and Cch1 values already written for
					// earlier installations stay in place.
					default:
						throw new System.ArgumentException("L'id de l'installation " + i + " n'a pas été saisie.", "installation_collection[" + i + "].id");
				}
			} // i
		}

		/// <summary>
		/// Needs Calcul_Cch to have written every generator's Cch1. Each per-energy total restarts
		/// from zero, then the generators of all installations are summed by energie. A generator
		/// whose energie matches none of the cases adds to no total.
		/// </summary>
		public void Sorties() 
		{
			Cch_bois1 = 0;
			Cch_electricite1 = 0;
			Cch_fioul1 = 0;
            Cch_propane1 = 0;
			Cch_RCU1 = 0;
            Cch_gaz1 = 0;
            Cch_charbon1 = 0;
            for (int i = 0; i < installation_collection.Count; i++) 
			{
				// Uses the generator count that CTchx stored, so a generator added after
				// Calcul_Cch is not summed.
				for (int j = 0; j < installation_collection[i].Nbre_gen; j++) 
				{
				
					switch(installation_collection[i].generateur_collection[j].energie) 
					{
						case generateur.energie_generateur.bois:
							Cch_bois1 = Cch_bois1 + installation_collection[i].generateur_collection[j].Cch1;
							break;
						case generateur.energie_generateur.electricité:
							Cch_electricite1 = Cch_electricite1 + installation_collection[i].generateur_collection[j].Cch1;
							break;
						case generateur.energie_generateur.fioul:
							Cch_fioul1 = Cch_fioul1 + installation_collection[i].generateur_collection[j].Cch1;
							break;

                        case generateur.energie_generateur.gaz:
							Cch_gaz1 = Cch_gaz1 + installation_collection[i].generateur_collection[j].Cch1;
							break;
						case generateur.energie_generateur.propane:
							Cch_propane1 = Cch_propane1 + installation_collection[i].generateur_collection[j].Cch1;
							break;
						case generateur.energie_generateur.RCU:
							Cch_RCU1 = Cch_RCU1 + installation_collection[i].generateur_collection[j].Cch1;
							break;
						case generateur.energie_generateur.charbon:
							Cch_charbon1 = Cch_charbon1 + installation_collection[i].generateur_collection[j].Cch1;
							break;
					} // switch
				} // j
			} // i
			

			// The electric backup computed by the installation_10 path is counted as electricity
			// here. Cch_solaire is reported on its own and stays out of Cch.
			Cch_electricite1 = Cch_electricite1 + Cch_appoint_elec1;
            

            // Example: gaz 5000 and electricity 1000 give Cch1 = 6000.
            Cch1 = Cch_bois1 + Cch_electricite1 + Cch_fioul1 + Cch_gaz1 + Cch_propane1 + Cch_RCU1 + Cch_charbon1;
            // Only electricity is weighted, by 2.58, before dividing by SH. With the figures above
            // and SH = 100, Cch_ep_m2_1 = (5000 + 2580) / 100 = 75.8.
            Cch_ep_m2_1 = (Cch_bois1 + Cch_electricite1 * 2.58 + Cch_fioul1 + Cch_gaz1 + Cch_propane1 + Cch_RCU1 + Cch_charbon1) / SH;
		}

		/// <summary>
		/// Calcul_Cch reads Bch1 and zone_hiv from Calcul_Bch, and Sorties reads the Cch1 values
		/// and Cch_appoint_elec1 from Calcul_Cch. An ArgumentException thrown on the way leaves the
		/// results of the earlier steps in place.
		/// </summary>
		public void Run() 
		{
			Calcul_Bch();
			Calcul_Cch();
			Sorties();
		}

		// The calls of 031's C_Calcul_DPE_DLL_Gouv, made on the same classes: the envelope and the
		// installations are handed in, then the calculation runs through Run.
		public string Stat_definition { get; set; }
		/// <summary>
		/// Written only by set_option.
		/// </summary>
		private readonly System.Collections.Generic.Dictionary<string, string> options = new System.Collections.Generic.Dictionary<string, string>();

		/// <summary>
		/// Replaces the envelope created by the constructor; Calcul_Bch calls calcul_GV on the one
		/// passed here.
		/// </summary>
		public void define_enveloppe(enveloppe e) { enveloppe = e; }

		/// <summary>
		/// Appends to the end of the collection. The position becomes the index in error messages
		/// and fixes the order in which CTchx detects repeated generator names.
		/// </summary>
		public void add_installation(installation i) { installation_collection.Add(i); }

		/// <summary>
		/// Options are kept by name; this calculation reads none of them.
		/// </summary>
		public void set_option(string nom, string valeur) { options[nom] = valeur; }

		/// <summary>
		/// The reference climate of the building (degree-hours of its departement, corrected for
		/// altitude): refuses a departement or an altitude out of the tables.
		/// </summary>
		public void define_batiment_reference() { DHcor(); }

		/// <summary>
		/// computation and computation_dpe both run the same full calculation.
		/// </summary>
		public void computation() { Run(); }

		public void computation_dpe() { Run(); }

		/// <summary>
		/// Validates departement and altitude, then sets zone_hiv, C2 and DHcor1, with DHcor1 =
		/// Dhref + (Nref / C2 + 5) × C3 × altitude. Example, departement 1 at altitude 400: C2 =
		/// 340, dN = 600, DHcor1 = 55000 + (4900 / 340 + 5) × 600 ≈ 66647.
		/// </summary>
		private void DHcor() 
		{
			if(departement <= 0 || departement > 96) { throw new System.ArgumentException("Le paramètre doit avoir une valeur comprise entre 1 et 96 inclus.", "departement"); }
			if(altitude < 0) { throw new System.ArgumentException("Le paramètre doit avoir une valeur supérieure ou égale à 0.", "altitude"); }
			// Above 800 m the winter zone moves down one step (3 becomes 2, 2 becomes 1). Zone 1
			// stays at 1. Only zone_hiv is changed, which F() and installation_9 read; Zone_hiver
			// in the table is left as it is.
			if(altitude > 800 && Zone_hiver[departement] == 3) 
			{ 
				zone_hiv = 2;
			}
			else 
			{ 
				if(altitude > 800 && Zone_hiver[departement] == 2) 
				{
					zone_hiv = 1;
				}
				else 
				{
					zone_hiv = Zone_hiver[departement];
				}
			}

			// C4 decides only between 340 and 400; its value never enters the sum.
			if(C4[departement] == 0) 
			{
				C2 = 340;
			}
			else 
			{
				C2 = 400;
			}

			// Where C3 is 0, altitude adds nothing, so DHcor1 equals Dhref.
			dN = C3[departement] * altitude;
			DHcor1 = Dhref[departement] + ((Nref[departement] / C2) + 5) * dN;
		}

		/// <summary>
		/// Needs GV, DHcor1 and zone_hiv, so it must follow calcul_GV and DHcor. X = (4.17 × SH ×
		/// Nref + Sse × Pref × Nref) / (GV × DHcor1), the same formula in each zone. With alpha
		/// taken from inertie, F1 = (X - X^alpha) / (1 - X^alpha), and Rrp is the expression
		/// further down.
		/// </summary>
		private void F() 
		{
			E = Pref[departement] * Nref[departement];
            double Xf = enveloppe.GV * DHcor1;
			// Sse may be 0; only negative values are refused.
			if(enveloppe.Sse < 0) { throw new System.ArgumentException("Le paramètre doit avoir une valeur supérieure ou égale à 0", "Sse"); }
			if(zone_hiv == 1) 
			{
				X = ((4.17 * SH * Nref[departement]) + (enveloppe.Sse * E)) / Xf;
			} 
			else if(zone_hiv == 2) 
			{
				X = ((4.17 * SH * Nref[departement]) + (enveloppe.Sse * E)) / Xf;
			} 
			else if (zone_hiv == 3) 
			{
				X = ((4.17 * SH * Nref[departement]) + (enveloppe.Sse * E)) / Xf;
			}

			// inertie 2 gives 3.6, inertie 1 gives 2.9, and any other value gives 2.5.
			if(enveloppe.inertie == 2)
			{
				alpha = 3.6;
			}
			else if(enveloppe.inertie == 1)
			{
				alpha = 2.9;
			}
			else
			{
				alpha = 2.5;
			}
			double A = Math.Pow(X, alpha);
			double B = Math.Pow(X, (alpha - 1));
			double C = (1 - A) * (1 - A);
			// Example: X = 0.5 and alpha = 2.5 give A ≈ 0.1768, B ≈ 0.3536, C ≈ 0.6777, so Rrp ≈
			// 0.5626 and F1 ≈ 0.3926.
			Rrp = (1 - alpha * B + (alpha - 1) * A) / C;
		    F1 = (X - A) / (1 - A);
		}
			
		/// <summary>
		/// Every generator gets Cch1 = S_ratio × Part_Efchauf × Ich1 × Bch1 × INT1, with Ich
		/// computed from the installation's Re, Rd and Rr. Part_Efchauf comes from CTchx: 1 for
		/// independent generators, or the computed share within a dependent pair.
		/// </summary>
		private void Calcul_Cch_installation_1(int ind)
		{
			for(int j = 0; j < installation_collection[ind].Nbre_gen; j++) 
			{
				// A zero in Re, Rr or Rd is refused. The check repeats for each generator on the
				// same installation values.
				if(installation_collection[ind].Re == 0 || installation_collection[ind].Rr == 0 || installation_collection[ind].Rd == 0) { throw new System.ArgumentException("L'installation " + ind + " n'a pas été saisie correctement. Il manque les valeurs de Re, Rd ou Rr", "installation_collection[" + ind + "].Reinstallation_collection[" + ind + "].Rdinstallation_collection[" + ind + "].Rr"); }
				installation_collection[ind].generateur_collection[j].Ich(installation_collection[ind].Re,installation_collection[ind].Rd,installation_collection[ind].Rr);
				// Example: S_ratio 0.5, Part_Efchauf 1, Ich1 1.25, Bch1 8000 and INT1 0.9 give
				// Cch1 = 4500.
				installation_collection[ind].generateur_collection[j].Cch1 = installation_collection[ind].S_ratio * installation_collection[ind].generateur_collection[j].Part_Efchauf * (installation_collection[ind].generateur_collection[j].Ich1 * Bch1 * installation_collection[ind].INT1);
			}
		}

		/// <summary>
		/// Works like installation 1, but each generator's value is split. The (1 - fch1) part
		/// becomes its Cch1, and the fch1 part is added to Cch_solaire1, which Sorties keeps out of
		/// Cch.
		/// </summary>
		private void Calcul_Cch_installation_2(int ind) 
		{
			double fch1 = 0;
			// An installation Fch of 0 selects the departement's table value, so an explicit 0
			// cannot be given. Any other value must lie between 0 and 1.
			if(installation_collection[ind].Fch == 0){
				fch1 = Fch[departement];
			} else {
				if(installation_collection[ind].Fch < 0 || installation_collection[ind].Fch > 1) { throw new System.ArgumentException("Le Fch de l''installation " + ind + " n'a pas été saisie correctement. Sa valeur doit être comprise entre 0 et 1."); }
				fch1 = installation_collection[ind].Fch;
			}
			for(int j = 0; j < installation_collection[ind].Nbre_gen; j++) 
			{
				if(installation_collection[ind].Re == 0 || installation_collection[ind].Rr == 0 || installation_collection[ind].Rd == 0) { throw new System.ArgumentException("L'installation " + ind + " n'a pas été saisie correctement. Il manque les valeurs de Re, Rd ou Rr", "installation_collection[" + ind + "].Reinstallation_collection[" + ind + "].Rdinstallation_collection[" + ind + "].Rr"); }
				installation_collection[ind].generateur_collection[j].Ich(installation_collection[ind].Re, installation_collection[ind].Rd, installation_collection[ind].Rr);
				// Example: fch1 = 0.26 and a full value of 4500 give Cch1 = 3330, and Cch_solaire1
				// grows by 1170.
				installation_collection[ind].generateur_collection[j].Cch1 = installation_collection[ind].S_ratio * installation_collection[ind].generateur_collection[j].Part_Efchauf *  (installation_collection[ind].generateur_collection[j].Ich1 * Bch1 * installation_collection[ind].INT1 * (1.0 - fch1));
				Cch_solaire1 = Cch_solaire1 + installation_collection[ind].S_ratio * installation_collection[ind].generateur_collection[j].Part_Efchauf *  (installation_collection[ind].generateur_collection[j].Ich1 * Bch1 * installation_collection[ind].INT1 * fch1);
			}
		}

		/// <summary>
		/// Reads generators 0 and 1. Generator 0 uses the installation's efficiencies and generator
		/// 1 its own, through Ich() without arguments. They take 75 % and 25 % of S_ratio × Bch1 ×
		/// INT1, each times its own Ich1, and Part_Efchauf is not applied.
		/// </summary>
		private void Calcul_Cch_installation_3(int ind) 
		{
			if(installation_collection[ind].Re == 0 || installation_collection[ind].Rr == 0 || installation_collection[ind].Rd == 0) { throw new System.ArgumentException("L'installation " + ind + " n'a pas été saisie correctement. Il manque les valeurs de Re, Rd ou Rr", "installation_collection[" + ind + "].Reinstallation_collection[" + ind + "].Rdinstallation_collection[" + ind + "].Rr"); }
			// Generator 1's own Re, Rr and Rd must be non-zero, since it is the one computed by
			// Ich() without arguments.
			if(installation_collection[ind].generateur_collection[1].Re == 0 || installation_collection[ind].generateur_collection[1].Rr == 0 || installation_collection[ind].generateur_collection[1].Rd == 0) { throw new System.ArgumentException("Le générateur d'appoint de l'installation " + ind + " n'a pas été saisie correctement. Il manque les valeurs de Re, Rd ou Rr", "installation_collection[" + ind + "].generateur_collection[1].Reinstallation_collection[" + ind + "].generateur_collection[1].Rdinstallation_collection[" + ind + "].generateur_collection[1].Rr"); }
			installation_collection[ind].generateur_collection[0].Ich(installation_collection[ind].Re,installation_collection[ind].Rd,installation_collection[ind].Rr);
			installation_collection[ind].generateur_collection[1].Ich();
			installation_collection[ind].generateur_collection[0].Cch1 = installation_collection[ind].S_ratio * (installation_collection[ind].generateur_collection[0].Ich1 * Bch1 * installation_collection[ind].INT1 * 0.75);
			installation_collection[ind].generateur_collection[1].Cch1 = installation_collection[ind].S_ratio * (installation_collection[ind].generateur_collection[1].Ich1 * Bch1 * installation_collection[ind].INT1 * 0.25);
		}

		/// <summary>
		/// Same pattern as installation 3, with a 90/10 split between generator 0 and generator 1.
		/// </summary>
		private void Calcul_Cch_installation_4(int ind) 
		{
			if(installation_collection[ind].Re == 0 || installation_collection[ind].Rr == 0 || installation_collection[ind].Rd == 0) { throw new System.ArgumentException("L'installation " + ind + " n'a pas été saisie correctement. Il manque les valeurs de Re, Rd ou Rr", "installation_collection[" + ind + "].Reinstallation_collection[" + ind + "].Rdinstallation_collection[" + ind + "].Rr"); }
			if(installation_collection[ind].generateur_collection[1].Re == 0 || installation_collection[ind].generateur_collection[1].Rr == 0 || installation_collection[ind].generateur_collection[1].Rd == 0) { throw new System.ArgumentException("Le générateur d'appoint de l'installation " + ind + " n'a pas été saisie correctement. Il manque les valeurs de Re, Rd ou Rr", "installation_collection[" + ind + "].generateur_collection[1].Reinstallation_collection[" + ind + "].generateur_collection[1].Rdinstallation_collection[" + ind + "].generateur_collection[1].Rr"); }
			installation_collection[ind].generateur_collection[0].Ich(installation_collection[ind].Re,installation_collection[ind].Rd,installation_collection[ind].Rr);
			installation_collection[ind].generateur_collection[1].Ich();
			installation_collection[ind].generateur_collection[0].Cch1 = installation_collection[ind].S_ratio * (installation_collection[ind].generateur_collection[0].Ich1 * Bch1 * installation_collection[ind].INT1 * 0.9);
			installation_collection[ind].generateur_collection[1].Cch1 = installation_collection[ind].S_ratio * (installation_collection[ind].generateur_collection[1].Ich1 * Bch1 * installation_collection[ind].INT1 * 0.1);
		}

		/// <summary>
		/// Three generators. Generators 0 and 1 split the 0.9 share as 75/25, which is 0.675 and
		/// 0.225 of the need, and generator 2 takes the remaining 0.1. Generators 1 and 2 use Ich()
		/// without arguments, so their own Re, Rr and Rd are checked.
		/// </summary>
		private void Calcul_Cch_installation_5(int ind) 
		{
			if(installation_collection[ind].Re == 0 || installation_collection[ind].Rr == 0 || installation_collection[ind].Rd == 0) { throw new System.ArgumentException("L'installation " + ind + " n'a pas été saisie correctement. Il manque les valeurs de Re, Rd ou Rr", "installation_collection[" + ind + "].Reinstallation_collection[" + ind + "].Rdinstallation_collection[" + ind + "].Rr"); }
			if(installation_collection[ind].generateur_collection[1].Re == 0 || installation_collection[ind].generateur_collection[1].Rr == 0 || installation_collection[ind].generateur_collection[1].Rd == 0) { throw new System.ArgumentException("Le générateur d'appoint de l'installation " + ind + " n'a pas été saisie correctement. Il manque les valeurs de Re, Rd ou Rr", "installation_collection[" + ind + "].generateur_collection[1].Reinstallation_collection[" + ind + "].generateur_collection[1].Rdinstallation_collection[" + ind + "].generateur_collection[1].Rr"); }
			if(installation_collection[ind].generateur_collection[2].Re == 0 || installation_collection[ind].generateur_collection[2].Rr == 0 || installation_collection[ind].generateur_collection[2].Rd == 0) { throw new System.ArgumentException("Le chauffage électrique de la SdB de l'installation" + ind + " n'a pas été saisie correctement. Il manque les valeurs de Re, Rd ou Rr", "installation_collection[" + ind + "].generateur_collection[2].Reinstallation_collection[" + ind + "].generateur_collection[2].Rdinstallation_collection[" + ind + "].generateur_collection[2].Rr"); }
			installation_collection[ind].generateur_collection[0].Ich(installation_collection[ind].Re,installation_collection[ind].Rd,installation_collection[ind].Rr);
			installation_collection[ind].generateur_collection[1].Ich();
			installation_collection[ind].generateur_collection[2].Ich();
			installation_collection[ind].generateur_collection[0].Cch1 = installation_collection[ind].S_ratio * (installation_collection[ind].generateur_collection[0].Ich1 * Bch1 * installation_collection[ind].INT1 * 0.9 * 0.75);
			installation_collection[ind].generateur_collection[1].Cch1 = installation_collection[ind].S_ratio * (installation_collection[ind].generateur_collection[1].Ich1 * Bch1 * installation_collection[ind].INT1 * 0.9 * 0.25);
			installation_collection[ind].generateur_collection[2].Cch1 = installation_collection[ind].S_ratio * (installation_collection[ind].generateur_collection[2].Ich1 * Bch1 * installation_collection[ind].INT1 * 0.1);
		}

		/// <summary>
		/// The main/backup 75/25 split is weighted by (1 - ffch1) for both generators. The solar
		/// credit is the ffch1-weighted rest of the need.
		/// </summary>
		private void Calcul_Cch_installation_6(int ind) 
		{
			if(installation_collection[ind].Re == 0 || installation_collection[ind].Rr == 0 || installation_collection[ind].Rd == 0) { throw new System.ArgumentException("L'installation " + ind + " n'a pas été saisie correctement. Il manque les valeurs de Re, Rd ou Rr", "installation_collection[" + ind + "].Reinstallation_collection[" + ind + "].Rdinstallation_collection[" + ind + "].Rr"); }
			if(installation_collection[ind].generateur_collection[1].Re == 0 || installation_collection[ind].generateur_collection[1].Rr == 0 || installation_collection[ind].generateur_collection[1].Rd == 0) { throw new System.ArgumentException("Le générateur d'appoint de l'installation " + ind + " n'a pas été saisie correctement. Il manque les valeurs de Re, Rd ou Rr", "installation_collection[" + ind + "].generateur_collection[1].Reinstallation_collection[" + ind + "].generateur_collection[1].Rdinstallation_collection[" + ind + "].generateur_collection[1].Rr"); }
			double ffch1 = 0;
			// Same rule as installation 2: 0 selects the departement's value.
			if(installation_collection[ind].Fch == 0){
				ffch1 = Fch[departement];
			} else {
				if(installation_collection[ind].Fch < 0 || installation_collection[ind].Fch > 1) { throw new System.ArgumentException("Le Fch de l''installation " + ind + " n'a pas été saisie correctement. Sa valeur doit être comprise entre 0 et 1."); }
				ffch1 = installation_collection[ind].Fch;
			}
			installation_collection[ind].generateur_collection[0].Ich(installation_collection[ind].Re,installation_collection[ind].Rd,installation_collection[ind].Rr);
			installation_collection[ind].generateur_collection[1].Ich();
			installation_collection[ind].generateur_collection[0].Cch1 = installation_collection[ind].S_ratio * (installation_collection[ind].generateur_collection[0].Ich1 * Bch1 * installation_collection[ind].INT1 * (1.0 - ffch1) * 0.75);
			installation_collection[ind].generateur_collection[1].Cch1 = installation_collection[ind].S_ratio * (installation_collection[ind].generateur_collection[1].Ich1 * Bch1 * installation_collection[ind].INT1 * (1.0 - ffch1) * 0.25);
			// The credit uses both generators' Ich1 with the same 75/25 weights, so the two Cch1
			// values plus this credit equal the unsplit value. Example: ffch1 = 0.3 and an unsplit
			// 1000 give 700 across the two Cch1 and 300 to Cch_solaire1.
			Cch_solaire1 = Cch_solaire1 + installation_collection[ind].S_ratio * (ffch1 * Bch1 * installation_collection[ind].INT1 * (0.75 * installation_collection[ind].generateur_collection[0].Ich1 + installation_collection[ind].generateur_collection[1].Ich1 * 0.25));
		}

		/// <summary>
		/// Both generators use the installation's Re, Rd and Rr, so only those are checked. They
		/// take 80 % and 20 %.
		/// </summary>
		private void Calcul_Cch_installation_7(int ind) 
		{
			if(installation_collection[ind].Re == 0 || installation_collection[ind].Rr == 0 || installation_collection[ind].Rd == 0) { throw new System.ArgumentException("L'installation " + ind + " n'a pas été saisie correctement. Il manque les valeurs de Re, Rd ou Rr", "installation_collection[" + ind + "].Reinstallation_collection[" + ind + "].Rdinstallation_collection[" + ind + "].Rr"); }
			installation_collection[ind].generateur_collection[0].Ich(installation_collection[ind].Re,installation_collection[ind].Rd,installation_collection[ind].Rr);
			installation_collection[ind].generateur_collection[1].Ich(installation_collection[ind].Re,installation_collection[ind].Rd,installation_collection[ind].Rr);
			installation_collection[ind].generateur_collection[0].Cch1 = installation_collection[ind].S_ratio * (installation_collection[ind].generateur_collection[0].Ich1 * Bch1 * installation_collection[ind].INT1 * 0.8);
			installation_collection[ind].generateur_collection[1].Cch1 = installation_collection[ind].S_ratio * (installation_collection[ind].generateur_collection[1].Ich1 * Bch1 * installation_collection[ind].INT1 * 0.2);
		}

		/// <summary>
		/// Generators 0 and 1 share 75 % as 0.8/0.2, which is 0.6 and 0.15 of the need. Generator 2
		/// is computed by Ich() without arguments, takes 25 %, and is the one whose own
		/// efficiencies are checked.
		/// </summary>
		private void Calcul_Cch_installation_8(int ind) 
		{
			if(installation_collection[ind].Re == 0 || installation_collection[ind].Rr == 0 || installation_collection[ind].Rd == 0) { throw new System.ArgumentException("L'installation " + ind + " n'a pas été saisie correctement. Il manque les valeurs de Re, Rd ou Rr", "installation_collection[" + ind + "].Reinstallation_collection[" + ind + "].Rdinstallation_collection[" + ind + "].Rr"); }
			if(installation_collection[ind].generateur_collection[2].Re == 0 || installation_collection[ind].generateur_collection[2].Rr == 0 || installation_collection[ind].generateur_collection[2].Rd == 0) { throw new System.ArgumentException("Le générateur d'appoint de l'installation " + ind + " n'a pas été saisie correctement. Il manque les valeurs de Re, Rd ou Rr", "installation_collection[" + ind + "].generateur_collection[1].Reinstallation_collection[" + ind + "].generateur_collection[1].Rdinstallation_collection[" + ind + "].generateur_collection[1].Rr"); }
			installation_collection[ind].generateur_collection[0].Ich(installation_collection[ind].Re,installation_collection[ind].Rd,installation_collection[ind].Rr);
			installation_collection[ind].generateur_collection[1].Ich(installation_collection[ind].Re,installation_collection[ind].Rd,installation_collection[ind].Rr);
			installation_collection[ind].generateur_collection[2].Ich();
			installation_collection[ind].generateur_collection[0].Cch1 = installation_collection[ind].S_ratio * (installation_collection[ind].generateur_collection[0].Ich1 * Bch1 * installation_collection[ind].INT1 * 0.8 * 0.75);
			installation_collection[ind].generateur_collection[1].Cch1 = installation_collection[ind].S_ratio * (installation_collection[ind].generateur_collection[1].Ich1 * Bch1 * installation_collection[ind].INT1 * 0.2 * 0.75);
			installation_collection[ind].generateur_collection[2].Cch1 = installation_collection[ind].S_ratio * (installation_collection[ind].generateur_collection[2].Ich1 * Bch1 * installation_collection[ind].INT1 * 0.25);
		}

		/// <summary>
		/// Splits Bch1 by the share aux_ch / nref_zone, which comes from the winter zone, T_base
		/// and generator 0's sized power. Every generator but the last gets Bch1 × generator 0's
		/// Part_Efchauf × (1 - share) × its Ich1, and the last gets Bch1 × share × INT1 × its Ich1.
		/// </summary>
		private void Calcul_Cch_installation_9(int ind) 
		{
			double pgen_dim = 0;
			double tfin = 0;
			double tmoy = 0;
			double tbase = T_base[departement];
			double nref_zone = 0;
			double aux_ch = 0;
			double Xtmoy = 0;
			if(installation_collection[ind].Re == 0 || installation_collection[ind].Rr == 0 || installation_collection[ind].Rd == 0) { throw new System.ArgumentException("L'installation " + ind + " n'a pas été saisie correctement. Il manque les valeurs de Re, Rd ou Rr", "installation_collection[" + ind + "].Reinstallation_collection[" + ind + "].Rdinstallation_collection[" + ind + "].Rr"); }
			// Sized power of generator 0: Pn times the installation's Re, Rr and Rd.
			pgen_dim = installation_collection[ind].generateur_collection[0].Pn * installation_collection[ind].Re * installation_collection[ind].Rr * installation_collection[ind].Rd;
			// Zones 1, 2 and 3 differ only in tmoy and nref_zone.
			if(zone_hiv == 1.0) {
				tmoy = 6.58;
				nref_zone = 42030.0;
				// tfin is the outdoor temperature below which the base generator no longer
				// suffices. It divides by Bch, so Bch1 must already be computed.
				tfin = 14.0 - pgen_dim * nref_zone / Bch;
				Xtmoy = (tfin - tbase) / (tmoy - tbase);
			}
			if(zone_hiv == 2.0) {
				tmoy = 8.08;
				nref_zone = 33300.0;
				tfin = 14.0 - pgen_dim * nref_zone / Bch;
				Xtmoy = (tfin - tbase) / (tmoy - tbase);
			}
			if(zone_hiv == 3.0) {
				tmoy = 9.65;
				nref_zone = 22200.0;
				tfin = 14.0 - pgen_dim * nref_zone / Bch;
				Xtmoy = (tfin - tbase) / (tmoy - tbase);
			}
			// Example: Xtmoy = 0.5 in zone 1 with T_base -10 and Nref 4900 gives 0.5^5 × (14 - 14
			// + 5 - 0.625) × 16.58 × 4900 ≈ 11107. So aux_ch / nref_zone ≈ 0.264 goes to the last
			// generator and 0.736 to the others.
			aux_ch = Nref[departement] * (tmoy - tbase) * Math.Pow(Xtmoy, 5) * (14 - 28 * Xtmoy + 20 * Xtmoy * Xtmoy - 5 * Math.Pow(Xtmoy, 3));
			// A negative result is clamped to 0, which leaves the whole need to the generators
			// before the last.
			if(aux_ch < 0) { aux_ch = 0.0; }
		    
			// Stops before the last generator, which is handled after the loop with its own
			// efficiencies.
			for(int j = 0; j < (installation_collection[ind].Nbre_gen - 1); j++)
			{
				installation_collection[ind].generateur_collection[j].Ich(installation_collection[ind].Re, installation_collection[ind].Rd, installation_collection[ind].Rr);
				installation_collection[ind].generateur_collection[j].Cch1 = Bch1 * installation_collection[ind].generateur_collection[0].Part_Efchauf * (1.0 - (aux_ch / nref_zone)) * installation_collection[ind].generateur_collection[j].Ich1;
			} // j

		 	// Used only to build the error message below.
		 	int last_gen = installation_collection[ind].Nbre_gen - 1;

			if(installation_collection[ind].generateur_collection[installation_collection[ind].Nbre_gen - 1].Re == 0.0 || installation_collection[ind].generateur_collection[installation_collection[ind].Nbre_gen - 1].Rr == 0.0 || installation_collection[ind].generateur_collection[installation_collection[ind].Nbre_gen - 1].Rd == 0.0) { throw new System.ArgumentException("Le générateur d'appoint de l'installation " + ind + " n'a pas été saisie correctement. Il manque les valeurs de Re, Rd ou Rr", "installation_collection[" + ind + "].generateur_collection[" + last_gen + "].Reinstallation_collection[" + ind + "].generateur_collection[" + last_gen + "].Rdinstallation_collection[" + ind + "].generateur_collection[" + last_gen + "].Rr"); }
			installation_collection[ind].generateur_collection[installation_collection[ind].Nbre_gen - 1].Ich();
			installation_collection[ind].generateur_collection[installation_collection[ind].Nbre_gen - 1].Cch1 = Bch1 * (aux_ch / nref_zone) * installation_collection[ind].INT1 * installation_collection[ind].generateur_collection[installation_collection[ind].Nbre_gen - 1].Ich1;
		}

		/// <summary>
		/// Generator 0 gets S_ratio × Ich1 × Bch1 × 0.6. S_ratio × Ich1 × Bch1 × INT1 × 0.4 is
		/// added to Cch_appoint_elec1, so several installations with this id add up there.
		/// </summary>
		private void Calcul_Cch_installation_10(int ind)
		{
			if(installation_collection[ind].Re == 0 || installation_collection[ind].Rr == 0 || installation_collection[ind].Rd == 0) { throw new System.ArgumentException("L'installation " + ind + " n'a pas été saisie correctement. Il manque les valeurs de Re, Rd ou Rr", "installation_collection[" + ind + "].Reinstallation_collection[" + ind + "].Rdinstallation_collection[" + ind + "].Rr"); }
			installation_collection[ind].generateur_collection[0].Ich(installation_collection[ind].Re,installation_collection[ind].Rd,installation_collection[ind].Rr);
			installation_collection[ind].generateur_collection[0].Cch1 = installation_collection[ind].S_ratio * (installation_collection[ind].generateur_collection[0].Ich1 * Bch1 * 0.6);
            // Example: S_ratio 1, Ich1 1.2, Bch1 5000 and INT1 0.9 give generator 0 a Cch1 of
            // 3600, and Cch_appoint_elec1 grows by 2160.
            Cch_appoint_elec1 += installation_collection[ind].S_ratio * (installation_collection[ind].generateur_collection[0].Ich1 * Bch1 * installation_collection[ind].INT1 * 0.4);
		}

		/// <summary>
		/// Fixed 75/25 split; both generators use the installation's efficiencies.
		/// </summary>
		private void Calcul_Cch_installation_11(int ind)
		{
			if(installation_collection[ind].Re == 0 || installation_collection[ind].Rr == 0 || installation_collection[ind].Rd == 0) { throw new System.ArgumentException("L'installation " + ind + " n'a pas été saisie correctement. Il manque les valeurs de Re, Rd ou Rr", "installation_collection[" + ind + "].Reinstallation_collection[" + ind + "].Rdinstallation_collection[" + ind + "].Rr"); }
			installation_collection[ind].generateur_collection[0].Ich(installation_collection[ind].Re,installation_collection[ind].Rd,installation_collection[ind].Rr);
			installation_collection[ind].generateur_collection[1].Ich(installation_collection[ind].Re,installation_collection[ind].Rd,installation_collection[ind].Rr);
			installation_collection[ind].generateur_collection[0].Cch1 = installation_collection[ind].S_ratio * (installation_collection[ind].generateur_collection[0].Ich1 * Bch1 * installation_collection[ind].INT1 * 0.75);
			// Example: Ich1 1.1 for both, S_ratio 1, Bch1 4000 and INT1 1 give 3300 and 1100.
			installation_collection[ind].generateur_collection[1].Cch1 = installation_collection[ind].S_ratio * (installation_collection[ind].generateur_collection[1].Ich1 * Bch1 * installation_collection[ind].INT1 * 0.25);
		}

		/// <summary>
		/// Prepares the generators for the per-id methods. It checks counts and powers, sets each
		/// installation's Nbre_gen, sums Cdimref and scales Tchx into Tchx_dim, then writes
		/// Tchx_final, coeff_pondx_final and Part_Efchauf. Generators are independent unless their
		/// installation has gen_dependance set and exactly two generators; such a pair shares the
		/// load by priority or by halves.
		/// </summary>
		private void CTchx() 
		{
            Cdimref = 0;
            Tbase = T_base[departement];
			// Runs after Tbase is read. Through Run, departement has already been validated by
			// DHcor.
			if(installation_collection.Count <= 0) { throw new System.ArgumentException("Le bâtiment ne contient pas d'installation", "installation_collection"); }
			
			// k - 1 is the next slot in Name_gen. It grows by one per generator, whether or not
			// the name was new.
			int k = 1;

			// Clearing the names makes a repeated run start with no names seen.
			for(int i = 0; i < 99; i++) 
			{
				Name_gen[i] = "";
			}


			for(int i = 0; i < installation_collection.Count; i++) 
			{
				if(installation_collection[i].generateur_collection.Count <= 0) { throw new System.ArgumentException("L'installation " + i + " ne contient pas de générateur.", "installation_collection[a].generateur_collection"); }
				installation_collection[i].Nbre_gen = installation_collection[i].generateur_collection.Count;
				Nbre_gen = Nbre_gen + installation_collection[i].Nbre_gen;
				for(int j = 0; j < installation_collection[i].Nbre_gen; j++) 
				{
					// Pn must be positive except for type autres, the type that is also left out
					// of Cdimref.
					if(installation_collection[i].generateur_collection[j].Pn <= 0 && installation_collection[i].generateur_collection[j].type != generateur.type_generateur.autres) { throw new System.ArgumentException("Le générateur " + j + " de l'installation " + i + " ne peut avoir une puissance inférieure ou égale à 0.", "installation_collection[a].generateur_collection[i].Pn"); }
					installation_collection[i].generateur_collection[j].Rpn_calc();
					// Compares the name with slots 0 to k - 1. A match sets multi_inst to true and
					// stops; reaching the last slot without a match stores the name there. So
					// across all installations, the first generator with a given name counts its
					// power and later ones with that name do not.
					for(int kk = 0; kk < k; kk++) 
					{
						if(installation_collection[i].generateur_collection[j].nom != Name_gen[kk]) 
						{
							installation_collection[i].generateur_collection[j].multi_inst = false;
						}
						else 
						{
							installation_collection[i].generateur_collection[j].multi_inst = true;
							break;
						}
						if(kk == (k - 1)) { Name_gen[kk] = installation_collection[i].generateur_collection[j].nom; }
					}// kk
					k++;
					// Example: Pn = 10 with GV = 250 and Tbase = -7 adds 10 × 1000 / (250 × 26) ≈
					// 1.538 to Cdimref.
					if(installation_collection[i].generateur_collection[j].type != generateur.type_generateur.autres && installation_collection[i].generateur_collection[j].multi_inst == false) 
						{Cdimref = Cdimref + (installation_collection[i].generateur_collection[j].Pn * 1000) / (enveloppe.GV * (19 - Tbase));}
				}//j
			}// i

			for(int i = 0; i < installation_collection.Count; i++) 
			{
				for(int j = 0; j < installation_collection[i].Nbre_gen; j++) 
				{
					// Indices 5, 15, ... 85 are divided by Cdimref, while index 95 is copied
					// unscaled.
					for(int kk = 5; kk < 91; kk = kk + 10) 
					{
						installation_collection[i].generateur_collection[j].Tchx_dim[kk] = installation_collection[i].generateur_collection[j].Tchx[kk] / Cdimref;
					}
					installation_collection[i].generateur_collection[j].Tchx_dim[95] = installation_collection[i].generateur_collection[j].Tchx[95];
				}	
			}

			for(int i = 0; i < installation_collection.Count; i++) 
			{
				// The else branch is taken only for an installation with gen_dependance set and
				// exactly two generators. Every other installation gives each generator
				// Part_Efchauf 1 and copies Tchx_dim and coeff_pondx at indices 0, 5, ... 95.
				if(installation_collection[i].gen_dependance == false || installation_collection[i].Nbre_gen == 1 || installation_collection[i].Nbre_gen > 2 || (installation_collection[i].id != installation.id_installation.installation_9 && installation_collection[i].Nbre_gen > 2)) 
				{
					for(int j = 0; j < installation_collection[i].Nbre_gen; j++) 
					{
						for(int kk = 0; kk < 96; kk = kk + 5) 
						{
							installation_collection[i].generateur_collection[j].Part_Efchauf = 1.0;
							installation_collection[i].generateur_collection[j].Tchx_final[kk] = installation_collection[i].generateur_collection[j].Tchx_dim[kk];
							installation_collection[i].generateur_collection[j].coeff_pondx_final[kk] = installation_collection[i].generateur_collection[j].coeff_pondx[kk];
						}
					}
				} 
				else 
				{
					// Prel is each generator's share of the pair's combined nominal power.
					installation_collection[i].generateur_collection[0].Prel = installation_collection[i].generateur_collection[0].Pn / (installation_collection[i].generateur_collection[0].Pn + installation_collection[i].generateur_collection[1].Pn);
					// Example: Pn 20 and 10 give Prel 0.667 and 0.333.
					installation_collection[i].generateur_collection[1].Prel = installation_collection[i].generateur_collection[1].Pn / (installation_collection[i].generateur_collection[0].Pn + installation_collection[i].generateur_collection[1].Pn);
					// With cascade_priorite 1, generator 0 covers min(Prel0, its Tchx_dim) and
					// generator 1 covers what is left, up to its own Prel. Any other value gives
					// each generator half of its own Tchx_dim. Example: Tchx_dim 0.8 for both with
					// the Prel above gives 0.667 and min(0.333, 0.133) = 0.133.
					if(installation_collection[i].cascade_priorite == 1) 
					{
						// Both generators' Rpn must be positive before a cascade is built.
						if(installation_collection[i].generateur_collection[0].Rpn <= 0) { throw new System.ArgumentException("Le générateur" + 0 + "de l'installation" + 0 + "doit avoir un rendement à charge nominale compris entre 0 et 100%.", "installation_collection[0].generateur_collection[0].Rpn"); }
						if(installation_collection[i].generateur_collection[1].Rpn <= 0) { throw new System.ArgumentException("Le générateur" + 0 + "de l'installation" + 1 + "doit avoir un rendement à charge nominale compris entre 0 et 100%.", "installation_collection[0].generateur_collection[1].Rpn"); }
						for(int kk = 5; kk < 96; kk = kk + 10) {
							installation_collection[i].generateur_collection[0].CTchx_dim[kk] = Math.Min(installation_collection[i].generateur_collection[0].Prel, installation_collection[i].generateur_collection[0].Tchx_dim[kk]);
							installation_collection[i].generateur_collection[1].CTchx_dim[kk] = Math.Min(installation_collection[i].generateur_collection[1].Prel, installation_collection[i].generateur_collection[1].Tchx_dim[kk] - installation_collection[i].generateur_collection[0].CTchx_dim[kk]);
						}
					}
					else 
					{
						for(int kk = 5; kk < 96; kk = kk + 10) 
						{
							installation_collection[i].generateur_collection[0].CTchx_dim[kk] = 0.5 * installation_collection[i].generateur_collection[0].Tchx_dim[kk];
							installation_collection[i].generateur_collection[1].CTchx_dim[kk] = 0.5 * installation_collection[i].generateur_collection[1].Tchx_dim[kk];
						}
					}
					for(int kk = 5; kk < 96; kk = kk + 10) 
					{
						// The covered load relative to the generator's Prel, capped at 1. In the
						// example above, 0.667 / 0.667 = 1 and 0.133 / 0.333 = 0.4.
						installation_collection[i].generateur_collection[0].Tchx_final[kk] = Math.Min(1.0, installation_collection[i].generateur_collection[0].CTchx_dim[kk] / installation_collection[i].generateur_collection[0].Prel);
						installation_collection[i].generateur_collection[1].Tchx_final[kk] = Math.Min(1.0, installation_collection[i].generateur_collection[1].CTchx_dim[kk]/installation_collection[i].generateur_collection[1].Prel);
					}
					installation_collection[i].generateur_collection[0].Part_Efchauf = 0.0;
					installation_collection[i].generateur_collection[1].Part_Efchauf = 0.0;
					// Part_Efchauf sums, over indices 5 to 95, coeff_pondx weighted by the covered
					// fraction CTchx_dim / Tchx_dim.
					for(int kk = 5; kk < 96; kk = kk + 10) 
					{
						installation_collection[i].generateur_collection[0].Part_Efchauf = installation_collection[i].generateur_collection[0].Part_Efchauf + installation_collection[i].generateur_collection[0].CTchx_dim[kk] * installation_collection[i].generateur_collection[0].coeff_pondx[kk] / installation_collection[i].generateur_collection[0].Tchx_dim[kk];
						installation_collection[i].generateur_collection[1].Part_Efchauf = installation_collection[i].generateur_collection[1].Part_Efchauf + installation_collection[i].generateur_collection[1].CTchx_dim[kk] * installation_collection[i].generateur_collection[1].coeff_pondx[kk] / installation_collection[i].generateur_collection[1].Tchx_dim[kk];
					}
					// Each coeff_pondx_final is that index's term divided by the sum, so the
					// values add up to 1. When Part_Efchauf is 0, they are all set to 0 instead.
					for(int kk = 5; kk < 96; kk = kk + 10) 
					{
						if(installation_collection[i].generateur_collection[0].Part_Efchauf == 0) 
							installation_collection[i].generateur_collection[0].coeff_pondx_final[kk] = 0;
						else 
							installation_collection[i].generateur_collection[0].coeff_pondx_final[kk] = installation_collection[i].generateur_collection[0].CTchx_dim[kk] * installation_collection[i].generateur_collection[0].coeff_pondx[kk] / installation_collection[i].generateur_collection[0].Tchx_dim[kk] / installation_collection[i].generateur_collection[0].Part_Efchauf;
						if(installation_collection[i].generateur_collection[1].Part_Efchauf == 0) 
							installation_collection[i].generateur_collection[1].coeff_pondx_final[kk] = 0;
						else 
							installation_collection[i].generateur_collection[1].coeff_pondx_final[kk] = installation_collection[i].generateur_collection[1].CTchx_dim[kk] * installation_collection[i].generateur_collection[1].coeff_pondx[kk] / installation_collection[i].generateur_collection[1].Tchx_dim[kk] / installation_collection[i].generateur_collection[1].Part_Efchauf;
					}//kk
				}
			} // i
		}
	}// fin de la classe batiment
} //  //fin du programme
