using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
	public class C_Z_Control_Elec_General { public string DATA_0 { get; set; }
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
		public string DATA_50 { get; set; }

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
		public string Check_50 { get; set; }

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
		public string Combo_50 { get; set; }

		public string Renseignements_NormeApplicative { get; set; }

		private string _DATA_0;
		private string _DATA_1;
		private string _DATA_2;
		private string _DATA_3;
		private string _DATA_4;
		private string _DATA_5;
		private string _DATA_6;
		private string _DATA_7;
		private string _DATA_8;
		private string _DATA_9;
		private string _DATA_10;
		private string _DATA_11;
		private string _DATA_12;
		private string _DATA_13;
		private string _DATA_14;
		private string _DATA_15;
		private string _DATA_16;
		private string _DATA_17;
		private string _DATA_18;
		private string _DATA_19;
		private string _DATA_20;
		private string _DATA_21;
		private string _DATA_22;
		private string _DATA_23;
		private string _DATA_24;
		private string _DATA_25;
		private string _DATA_26;
		private string _DATA_27;
		private string _DATA_28;
		private string _DATA_29;
		private string _DATA_30;
		private string _DATA_31;
		private string _DATA_32;
		private string _DATA_33;
		private string _DATA_34;
		private string _DATA_35;
		private string _DATA_36;
		private string _DATA_37;
		private string _DATA_38;
		private string _DATA_39;
		private string _DATA_40;
		private string _DATA_41;
		private string _DATA_42;
		private string _DATA_43;
		private string _DATA_44;
		private string _DATA_45;
		private string _DATA_46;
		private string _DATA_47;
		private string _DATA_48;
		private string _DATA_49;
		private string _DATA_50;

		private string _Check_0;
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
		private string _Check_50;

		private string _Combo_0;
		private string _Combo_1;
		private string _Combo_2;
		private string _Combo_3;
		private string _Combo_4;
		private string _Combo_5;
		private string _Combo_6;
		private string _Combo_7;
		private string _Combo_8;
		private string _Combo_9;
		private string _Combo_10;
		private string _Combo_11;
		private string _Combo_12;
		private string _Combo_13;
		private string _Combo_14;
		private string _Combo_15;
		private string _Combo_16;
		private string _Combo_17;
		private string _Combo_18;
		private string _Combo_19;
		private string _Combo_20;
		private string _Combo_21;
		private string _Combo_22;
		private string _Combo_23;
		private string _Combo_24;
		private string _Combo_25;
		private string _Combo_26;
		private string _Combo_27;
		private string _Combo_28;
		private string _Combo_29;
		private string _Combo_30;
		private string _Combo_31;
		private string _Combo_32;
		private string _Combo_33;
		private string _Combo_34;
		private string _Combo_35;
		private string _Combo_36;
		private string _Combo_37;
		private string _Combo_38;
		private string _Combo_39;
		private string _Combo_40;
		private string _Combo_41;
		private string _Combo_42;
		private string _Combo_43;
		private string _Combo_44;
		private string _Combo_45;
		private string _Combo_46;
		private string _Combo_47;
		private string _Combo_48;
		private string _Combo_49;
		private string _Combo_50;
		private string _Renseignements_NormeApplicative;
}
}
