/*
 * Names each licence type as a public static string, one field per type, whose value equals the
 * field name except for CertifHabilitabilite. The fields are neither readonly nor const, so any
 * code can reassign one at run time and every later reader in the process sees the new value.
 */
namespace Torlavo.Fonction_Communes
{
    public class C_Licences_Types
    {
        /// <summary>
        /// Static fields are shared by the whole process; because they are strings, a comparison
        /// with == matches on content, so text built elsewhere with the same characters matches
        /// too.
        /// </summary>
        public static string Terrain = "Terrain";
        public static string SuiteDiag = "SuiteDiag";
        public static string SuiteDiagPlus = "SuiteDiagPlus";
        public static string DPE = "DPE";
        public static string Handicape = "Handicape";
        public static string Bateval = "Bateval";
        public static string Tantieme = "Tantieme";
        public static string DUERP = "DUERP";
        public static string EDL = "EDL";
        public static string HotelH = "HotelH";
        public static string HotelRT = "HotelRT";
        public static string HotelC = "HotelC";
        public static string HotelVRT = "HotelVRT";
        public static string HotelRL = "HotelRL";
        public static string HotelVV = "HotelVV";
        public static string HotelM = "HotelM";
        public static string VPE = "VPE";
        public static string VPG = "VPG";
        public static string VPL = "VPL";
        public static string RT2012 = "RT2012";
        public static string RT2012AV = "RT2012AV";
        public static string RT2012AP = "RT2012AP";
        public static string Clim = "Clim";
        public static string LDecent = "LDecent";
        public static string Infiltro = "Infiltro";
        public static string Amiante = "Amiante";
        public static string AmiEmpou = "AmiEmpou";
        public static string Dechet = "Dechet";
        public static string Ascenseur = "Ascenseur";
        public static string Assainissement = "Assainissement";
        public static string Carrez = "Carrez";
        public static string CREP = "CREP";
        public static string Elec = "Elec";
        public static string ERNMT = "ERNMT";
        public static string Gaz = "Gaz";
        public static string DiagHand = "DiagHand";
        public static string Incendie = "Incendie";
        public static string PbEau = "PbEau";
        public static string Pisc = "Pisc";
        public static string PTZ = "PTZ";
        public static string Radon = "Radon";
        /// <summary>
        /// The value lacks the "li" of the field name, so text read from elsewhere must match
        /// "CertifHabitabilite", not the field name.
        /// </summary>
        public static string CertifHabilitabilite = "CertifHabitabilite";
        public static string SRU = "SRU";
        public static string DTG = "DTG";
        public static string PPPT = "PPPT";
        public static string Termites = "Termites";
        public static string MdlDevInterne = "MdlDevInterne";
    }
}
