/*
 * Gathers, in one static class, one entry point per diagnostic kind or dossier section, each
 * taking a dossier folder path, along with a few mission and operator checks and one shared DPE
 * 2020 zone field. As shown, every method body is empty and every check returns true. Calling any
 * of these methods, in any order, changes no state and reads nothing from the path given. The only
 * state here is the static zone field.
 */
using Torlavo.Administratif;
using Torlavo.code.calcul;
using Torlavo.Models;
using Torlavo.ModuleAssainissementCollectif.DataModel;
using Torlavo.ModuleClimatisation;
using Torlavo.ModuleCommun.classe;
using Torlavo.ModuleCommun.DataModel.Rapport;
using Torlavo.ModuleCommun.DataModel.Rapport.conclusion.GeneriqueUser;
using Torlavo.ModuleCommun.EmailHandler;
using Torlavo.ModuleCommun.VariablesGlobales;
using Torlavo.ModuleDiagnostiqueurDPE.Code.DataModel.TLoiMalloryTypes;
using Torlavo.ModuleLDecent.DataModel;
using static Rapport.Mdl_001_Editeur_Hub;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Static class, so its members are shared by the whole process and need no instance or set-up
    /// call before use.
    /// </summary>
    public static class Mdl_000_Virtualiser_Champs_Module
    {
        #region ' CODE POUR VIRTUALISER LES DIFFERENTES CLASSES

        /// <summary>
        /// Takes no folder path, unlike the Dossier_Virtualiser_champs_* methods below, and returns
        /// without acting.
        /// </summary>
        public static void Completer_Missions_Programmees_depuis_rapport_type_si_vide()
        {



        }
        /// <summary>
        /// Each Dossier_Virtualiser_champs_* method below takes a folder path and has an empty
        /// body, so the path is neither read nor checked, and a null or missing folder raises
        /// nothing.
        /// </summary>
        public static void Dossier_Virtualiser_champs_general(string chemin)
        {


        }
        public static void Dossier_Virtualiser_champs_Intervenants(string Chemin)
        {


        }
        public static void Dossier_Virtualiser_champs__Conclusion(string chemin)
        {


        }

        /// <summary>
        /// Shared, process-wide slot for one DPE 2020 homogeneous-zone object. It starts null and
        /// is not assigned anywhere in this class, so readers must handle null until other code
        /// sets it.
        /// </summary>
        public static C_Z_DPE_2020_Zones_homogenes Rapport_DTT_DPE_2020__Zone_homogene = null;

        /// <summary>
        /// Returns true for any index, including negative or out-of-range ones, so callers that
        /// filter missions with it keep every mission.
        /// </summary>
        public static bool General_Missions_IS_Missions_Programmee(int _index_mission) { return true; }
        /// <summary>
        /// Same as the check above: true for any index.
        /// </summary>
        public static bool General_Missions_IS_Missions_Expertises_Programmee(int _index_mission) { return true; }
        /// <summary>
        /// Same again: true for any index.
        /// </summary>
        public static bool General_Missions_IS_Missions_Plus_Programmee(int _index_mission) { return true; }

        /// <summary>
        /// Returns true for any argument, null included, so every operator counts as present in the
        /// mission.
        /// </summary>
        public static bool Test_Operateur_Present_dans_la_mission(C_Informations_operateurs _Operateurs)
        { return true; }



        public static void Dossier_Virtualiser_champs_Amiante(string Chemin)
        {

        }

        public static void Dossier_Virtualiser_champs_Infiltrometrie(string chemin)
        {



        }
        public static void Dossier_Virtualiser_champs_Climatisation(string chemin)
        {

        }

        public static void Dossier_Virtualiser_champs_LDecent(string chemin)
        {

        }
        public static void Dossier_Virtualiser_champs_DPN(string chemin)
        {

        }
        public static void Dossier_Virtualiser_champs_Termites(string chemin)
        {



        }
        public static void Dossier_Virtualiser_champs_DPE_Guadloupe(string chemin)
        {



        }
        public static void Dossier_Virtualiser_champs_DPE_2012(string chemin)
        {


        }
        /// <summary>
        /// Its optional third argument lets callers leave out the zone key. As the body is empty,
        /// neither that key nor Mode_ERE changes anything.
        /// </summary>
        public static void Dossier_Virtualiser_champs_DPE_2020(string chemin, bool Mode_ERE, string DPE_Immeuble_Locatif_divise_Clef_Zone_homogene = "")
        {


        }
        public static void Dossier_Virtualiser_champs_Gaz(string chemin)
        {

        }
        public static void Dossier_Virtualiser_champs_ERNT(string chemin)
        {

        }
        public static void Dossier_Virtualiser_champs_CREP(string Chemin)
        {

        }

        public static void Dossier_Virtualiser_champs_Carrez(string chemin)
        {

        }

        public static void Dossier_Virtualiser_champs_Carrez_Mesures(string chemin)
        {

        }


        public static void Dossier_Virtualiser_champs_dechets(string chemin)
        {

        }

        public static void Dossier_Virtualiser_champs_HomeInspection(string chemin)
        {

        }

        public static void Dossier_Virtualiser_champs_MoldInspection(string chemin)
        {

        }

        public static void Dossier_Virtualiser_champs_DevInterneClient(string chemin)
        {
        }

        public static void Dossier_Virtualiser_champs_DevPersoClient(string chemin)
        {
        }

        public static void Dossier_Virtualiser_champs_CREPAPTX(string chemin)
        {



        }

        public static void Dossier_Virtualiser_champs_AmianteAPTX(string chemin)
        {


        }

        public static void Dossier_Virtualiser_champs_AmianteEmpoussierement(string chemin)
        {


        }
        public static void Dossier_Virtualiser_champs_AmianteHAP(string chemin)
        {


        }

        public static void Dossier_Virtualiser_champs_Elec(string chemin)
        {

        }
        public static void Dossier_Virtualiser_champs_PTZ(string Chemin)
        {


        }
        public static void Dossier_Virtualiser_champs_Assainissement(string chemin)
        {



        }
        public static void Dossier_Virtualiser_champs_SRU(string chemin)
        {



        }
        public static void Dossier_Virtualiser_champs_Radon(string chemin)
        {
        }
        public static void Dossier_Virtualiser_champs_Ascenseur(string chemin)
        {
        }
        public static void Dossier_Virtualiser_champs_Robien(string Chemin)
        {


        }
        public static void Dossier_Virtualiser_champs_EDL(string chemin)
        {


        }
        public static void Dossier_Virtualiser_champs_Piscine(string chemin)
        {


        }
        public static void Dossier_Virtualiser_champs_Pb_eau(string chemin)
        {


        }
        public static void Dossier_Virtualiser_champs_Incendie(string chemin)
        {
        }
        public static void Dossier_Virtualiser_champs_Handicape(string chemin)
        {


        }
        public static void Dossier_Virtualiser_champs_Handicape_Expertises(string chemin)
        {



        }
        public static void Dossier_Virtualiser_champs_RisquesPro(string chemin)
        {

        }
        public static void Dossier_Virtualiser_champs_CtrlElec(string chemin)
        {



        }
        public static void Dossier_Virtualiser_champs_CtrlGaz(string chemin)
        {



        }
        public static void Dossier_Virtualiser_champs_CtrlLevage(string chemin)
        {



        }
        public static void Dossier_Virtualiser_champs_Tantiemes(string chemin)
        {
        }
        public static void Dossier_Virtualiser_champs_RT2012(string chemin)
        {
        }

        #region DOSSIER_Hotel

        /// <summary>
        /// The Hotel_* methods in this region follow the same form as the others: each takes a
        /// folder path and returns without acting.
        /// </summary>
        public static void Dossier_Virtualiser_champs_Hotel(string chemin)
        {

        }
        public static void Dossier_Virtualiser_champs_Hotel_C(string chemin)
        {
        }
        public static void Dossier_Virtualiser_champs_Hotel_VRT(string chemin)
        {

        }
        public static void Dossier_Virtualiser_champs_Hotel_VV(string chemin)
        {

        }
        public static void Dossier_Virtualiser_champs_Hotel_RL(string chemin)
        {

        }
        public static void Dossier_Virtualiser_champs_Hotel_RT(string chemin)
        {

        }
        public static void Dossier_Virtualiser_champs_Hotel_M(string chemin)
        {

        }
        public static void Dossier_Virtualiser_champs_Hotel_H(string chemin)
        {

        }
        #endregion



        #endregion

    }
}
