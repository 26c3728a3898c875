/*
 * Lists, for each named frame, the licence types from C_Licences_Types associated with it, as
 * public static string arrays. Most frames list SuiteDiag and SuiteDiagPlus first and then one
 * specific licence. Several frames list only a single dedicated licence and no suite. The arrays
 * are built once when the class is first initialised and are plain mutable arrays, so a field or
 * element assigned elsewhere changes what every later reader sees.
 */
using Microsoft.VisualBasic;

using System.Windows.Forms;

using Torlavo.EasterEgg;
using Torlavo.Fonction_Communes;
using Microsoft.VisualBasic;

namespace Torlavo.Virtualisation
{
    public class C_Missions_Licences
    {
        /// <summary>
        /// A_Modules_Generaux, FramePlans and FrameHomeInspection hold the same three entries but
        /// are three distinct array objects, so changing an element of one leaves the others as
        /// they were.
        /// </summary>
        public static string[] A_Modules_Generaux = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.Terrain }; // Suite Diag OR Suite Diag Plus OR Terrain
        public static string[] FramePlans = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.Terrain };
        public static string[] FrameDPE = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.DPE };
        /// <summary>
        /// Unlike FrameDPE, this frame lists Bateval and SuiteDiagPlus only, so SuiteDiag does not
        /// appear here.
        /// </summary>
        public static string[] FrameDPE_Evaluation = new[] { C_Licences_Types.Bateval, C_Licences_Types.SuiteDiagPlus };
        public static string[] FrameCarrez = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.Carrez };
        public static string[] FrameGaz = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.Gaz };
        public static string[] FrameCREP = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.CREP };
        public static string[] FrameAmi = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.Amiante };
        /// <summary>
        /// Holds only AmiEmpou and none of the suite licences, unlike FrameAmi just above.
        /// </summary>
        public static string[] FrameAmi_Empoussierement = new[] { C_Licences_Types.AmiEmpou };
        public static string[] FrameElec = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.Elec };
        public static string[] FrameTermites = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.Termites };
        public static string[] FrameAss = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.Assainissement };
        public static string[] FramePisc = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.Pisc };
        public static string[] FrameERNT = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.ERNMT };
        public static string[] FrameAsc = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.Ascenseur };
        public static string[] FramePTZ = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.PTZ };
        /// <summary>
        /// FrameSRU adds DTG after SRU; FramePPPT below repeats these four entries and appends
        /// PPPT.
        /// </summary>
        public static string[] FrameSRU = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.SRU, C_Licences_Types.DTG };
        public static string[] FrameHabitabilite = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.CertifHabilitabilite };
        public static string[] FrameEDL = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.EDL };
        public static string[] FrameRadon = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.Radon };
        public static string[] FrameIncendie = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.Incendie };
        /// <summary>
        /// FrameHan carries two specific entries, Handicape and DiagHand, after the suites, while
        /// FrameHandicape_Exp lists Handicape alone.
        /// </summary>
        public static string[] FrameHan = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.Handicape, C_Licences_Types.DiagHand };
        public static string[] FramePbEau = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.PbEau };
        /// <summary>
        /// Both RT2012 frames share the RT2012 entry and differ only in their first entry, RT2012AV
        /// or RT2012AP.
        /// </summary>
        public static string[] FrameRT2012avTvx = new[] { C_Licences_Types.RT2012AV, C_Licences_Types.RT2012 };
        public static string[] FrameRT2012apTvx = new[] { C_Licences_Types.RT2012AP, C_Licences_Types.RT2012 };
        /// <summary>
        /// From FrameInfiltrometrie to FrameDechet, each array holds one dedicated licence and
        /// neither suite; the hotel frames below follow the same pattern.
        /// </summary>
        public static string[] FrameInfiltrometrie = new[] { C_Licences_Types.Infiltro };
        public static string[] FrameHandicape_Exp = new[] { C_Licences_Types.Handicape };
        public static string[] FrameTantiemes = new[] { C_Licences_Types.Tantieme };
        public static string[] FrameRisques_pro = new[] { C_Licences_Types.DUERP };
        public static string[] FrameClimatisation = new[] { C_Licences_Types.Clim };
        public static string[] FrameCtrlElec = new[] { C_Licences_Types.VPE };
        public static string[] FrameCtrlGaz = new[] { C_Licences_Types.VPG };
        public static string[] FrameCtrlLevage = new[] { C_Licences_Types.VPL };
        public static string[] FrameLogement_Decent = new[] { C_Licences_Types.LDecent };
        public static string[] FrameDechet = new[] { C_Licences_Types.Dechet };
        public static string[] FramePPPT = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.SRU, C_Licences_Types.DTG, C_Licences_Types.PPPT };
        public static string[] FrameHotel_C = new[] { C_Licences_Types.HotelC };
        public static string[] FrameHotel_H = new[] { C_Licences_Types.HotelH };
        public static string[] FrameHotel_M = new[] { C_Licences_Types.HotelM };
        public static string[] FrameHotel_RL = new[] { C_Licences_Types.HotelRL };
        public static string[] FrameHotel_RT = new[] { C_Licences_Types.HotelRT };
        public static string[] FrameHotel_VRT = new[] { C_Licences_Types.HotelVRT };
        public static string[] FrameHotel_VV = new[] { C_Licences_Types.HotelVV };
        /// <summary>
        /// Follows the suite-plus-one pattern, with MdlDevInterne as its specific licence.
        /// </summary>
        public static string[] FrameDevInterneClient = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.MdlDevInterne };
        public static string[] FrameHomeInspection = new[] { C_Licences_Types.SuiteDiag, C_Licences_Types.SuiteDiagPlus, C_Licences_Types.Terrain }; // Suite Diag OR Suite Diag Plus OR Terrain
    }
}
