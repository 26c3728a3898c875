namespace Torlavo.Virtualisation
{
    public class C_Z_Hotel_RL_Chambre_Liste
    {
        public C_Z_Hotel_RL_Chambre_Liste()
        {
        }

        public string ClefComposant { get; set; }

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

        public string Data_50 { get; set; }
    }
}
