/*
 * Maps each report module to the text name of its frame, one public static string field per name.
 * Most values follow the pattern frame_<module>. The exceptions are the dps_ group, the vdi_hotel_
 * group, FramePPPT and FrameDPE_Evaluation_Data, which is a relative script path. The fields are
 * neither const nor readonly, so their values are read at run time and any code that can see the
 * class can reassign them. Comparing names case-sensitively matters here, because one value
 * differs from the usual pattern only in letter case.
 */
namespace Torlavo.Virtualisation
{
    public class C_Modules_Nom_Frames_Disponibles
    {
        #region INFOS DIVERSES
        // cette classe permet de stocker les noms des frames utilisé pour importer, sauvegarder puis ajouter des module au chemin HTML
        // Défini les noms des frames ci-dessous

        public static string FrameGene = "dps_gene";
        public static string FramePlans = "dps_plans";
        public static string FramePhotos = "dps_photos";
        public static string FrameDescription = "dps_descriptions";
        public static string FrameIntervenant = "dps_intervenant";

        /// <summary>
        /// FrameDPE and FrameDPEG hold the same "frame_dpe", so a frame found by this name cannot
        /// be traced back to one of the two fields. FrameDPE2020 is a separate name.
        /// </summary>
        public static string FrameDPE = "frame_dpe";
        public static string FrameDPE2020 = "frame_dpe2020";
        public static string FrameDPEG = "frame_dpe";
        public static string FrameDPE_Evaluation = "frame_Evaluation_dpe";

        public static string FrameDPE2020_Evaluation = "frame_Evaluation_dpe2020";
        /// <summary>
        /// This value is not a frame name but a relative path to a script file, kept next to the
        /// evaluation frames.
        /// </summary>
        public static string FrameDPE_Evaluation_Data = "js/main_eval_data.js";

        public static string FrameCarrez = "frame_carrez";
        public static string FrameGaz = "frame_ctrl_gaz";

        public static string FrameCREP = "frame_crep";
        public static string FrameCREP_APTVX = "frame_crep_apTvx";

        public static string FrameAmi = "frame_ami";
        public static string FrameAmi_V2 = "frame_ami_v2";
        public static string FrameAmi_AvTvx = "frame_ami_avTvx";
        public static string FrameAmi_CtrlP = "frame_ami_ctrlp";
        public static string FrameAmi_APTVX = "frame_ami_apTvx";
        public static string FrameAmi_Strategie = "frame_ami_strategie";
        public static string FrameAmi_HAP = "frame_ami_hap";
        public static string FrameAmi_Empoussierement = "frame_ami_empoussierement";

        public static string FrameDechet = "frame_dechet";
        public static string FrameElec = "frame_elec";
        public static string FrameTermites = "frame_termites";
        public static string FrameAss = "frame_ass";
        public static string FramePisc = "frame_pisc";
        public static string FrameERNT = "frame_ernt";
        public static string FrameAsc = "frame_asc";

        public static string FramePTZ = "frame_ptz";
        public static string FrameSRU = "frame_sru";

        public static string FrameHabitabilite = "frame_habitabilite";
        public static string FrameEDL = "frame_etat_lieux_edl";
        public static string FrameRadon = "frame_radon";
        public static string FrameIncendie = "frame_incendie";

        public static string FrameHan = "frame_han";  // Frame accessiblité Handicapé
        public static string FramePbEau = "frame_pb_eau";

        /// <summary>
        /// Both RT2012 fields share the frame_carnet_conception_ stem and differ only in the avTvx
        /// or apTvx suffix.
        /// </summary>
        public static string FrameRT2012avTvx = "frame_carnet_conception_avTvx";
        public static string FrameRT2012apTvx = "frame_carnet_conception_apTvx";

        public static string FrameHandicape_Exp = "frame_handicape_exp";

        public static string FrameTantiemes = "frame_copropriete";
        public static string FrameRisques_pro = "frame_risques_pro";
        public static string FrameClimatisation = "frame_climatisation";
        public static string FrameCtrlElec = "frame_ctrl_elec";
        /// <summary>
        /// Differs from FrameGaz ("frame_ctrl_gaz") only by the "_2" suffix, so the two fields name
        /// separate frames.
        /// </summary>
        public static string FrameCtrlGaz = "frame_ctrl_gaz_2";
        public static string FrameCtrlLevage = "frame_ctrl_levage";
        /// <summary>
        /// Begins with an upper-case F, unlike every other frame_ value, so a case-sensitive match
        /// against "frame_logement_decent" fails.
        /// </summary>
        public static string FrameLogement_Decent = "Frame_logement_decent";
        /// <summary>
        /// The seven hotel names share the vdi_hotel_ prefix instead of frame_.
        /// </summary>
        public static string FrameHotel_C = "vdi_hotel_constat";
        public static string FrameHotel_H = "vdi_hotel_habitabilite";
        public static string FrameHotel_M = "vdi_hotel_manquements";
        public static string FrameHotel_RL = "vdi_hotel_revue_label";
        public static string FrameHotel_RT = "vdi_hotel_revue_technique";
        public static string FrameHotel_VRT = "vdi_hotel_vr_travaux";
        public static string FrameHotel_VV = "vdi_hotel_visite_validation";
        public static string FramePerformanceNumerique = "frame_perf_num";

        #endregion

        #region frame  HomeInspection, Infiltrometrie
        public static string FrameInfiltrometrie = "frame_infiltrometrie";
        public static string FrameDevInterneClient = "frame_devinternedev";

        public static string FrameHomeInspection = "frame_home_inspection";
        public static string FrameHomeInspection_4PT = "frame_home_inspection_4pt";
        public static string FrameHomeInspection_Wind = "frame_home_inspection_wind";
        #endregion

        #region frame  Mold, PPPT, Plus
        public static string FrameMold = "frame_mold";
        /// <summary>
        /// The value is "page_pp", which follows none of the prefixes used above.
        /// </summary>
        public static string FramePPPT = "page_pp";
        public static string FramePlus = "frame_plus";

        #endregion
    }
}
