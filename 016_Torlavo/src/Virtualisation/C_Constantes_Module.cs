namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Code of each inspection module (three characters for most), as C_Modules_Code_3Chr copies them.
    /// </summary>
    public static class C_Constantes_Module
    {
        public const string Const_DPE = "DPE";
        public const string Const_Loi = "Lot";
        public const string Const_Gaz = "Gaz";
        public const string Const_Plo = "Plo";
        public const string Const_PbT = "PbT";
        public const string Const_Ami = "Ami";
        public const string Const_HAP = "HAP";
        public const string Const_Ami_Strategie = "Stg";
        public const string Const_Ami_A = "AmA";
        public const string Const_Ami_AB = "AmC";
        public const string Const_AmT = "AmT";
        public const string Const_AmE = "AmE";
        public const string Const_AmH = "AmH";
        public const string Const_Ele = "Ele";
        public const string Const_Ter = "Ter";
        public const string Const_Ass = "Ass";
        public const string Const_Pis = "Pis";
        public const string Const_ERN = "ERN";
        public const string Const_Asc = "Asc";
        public const string Const_PTZ = "PTZ";
        public const string Const_SRU = "SRU";
        public const string Const_Rob = "Rob";
        public const string Const_Eta = "Eta";
        public const string Const_Rad = "Rad";
        public const string Const_Inc = "Inc";
        public const string Const_Han = "Han";
        public const string Const_PbE = "PbE";
        public const string Const_Tan = "Tan";
        public const string Const_Ris = "Ris";
        public const string Const_Cli = "Cli";
        public const string Const_CTE = "CTE";
        public const string Const_CTG = "CTG";
        public const string Const_CTL = "CTL";
        public const string Const_Log = "Log";
        public const string Const_Hot = "Hot";
        public const string Const_DPN = "DPN";
        public const string Const_Inf = "Inf";
        public const string Const_Dch = "Dch";
        public const string Const_Mit = "Mit";
        public const string Const_HomInp = "HOI";
        public const string Const_HomInp_4PT = "HAN";
        public const string Const_HomInp_Wind = "HON";
        public const string Const_HomInp_Mold = "HOM";
        public const string Const_DSi = "Dsi";
        /// <summary>Prefix of the PPPT report tables (RapportPppt names them "Ppt" + code).</summary>
        public const string Const_PPPT = "Ppt";
    }
}
