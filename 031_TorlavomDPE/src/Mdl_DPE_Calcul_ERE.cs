/*
 * Three static methods each take a C_Calcul_DPE by ref, but their bodies are empty, so both the
 * caller's variable and the object it refers to come back unchanged. The class also holds one bool
 * and twelve string fields as private static state, shared by all code in the class.
 */
using Microsoft.VisualBasic;
using Torlavo.Virtualisation;

namespace Torlavo.mDPE
{
    internal static class Mdl_DPE_Calcul_ERE
    {
		/// <summary>
		/// Being static, this flag and the strings below last for the whole process. The bool
		/// starts as false and each string starts as null until something assigns it.
		/// </summary>
		private static bool _mode_DPE_plus_actif;

		private static string _Txt_Cmb_jours_absence_ete;

		private static string _Txt_Cmb_jours_absence_hivers;

		private static string _Txt_Cmb_Chauffage_dpe_plus;

		private static string _Txt_Cmb_ECS_dpe_plus;

		private static string _Txt_Cmb_Clim_dpe_plus;

		private static string _Txt_Cmb_T_confort;

		private static string _Txt_Cmb_T_reduit;

		private static string _Txt_Cmb_nb_heure_reduit;

		private static string _Txt_Cmb_Nb_occupant;

		private static string _Txt_Cmb_equipement_ecs;

		private static string _Txt_Cmb_T_clim;

		private static string _Txt_Cmb_exposition_bien_clim;


        /// <summary>
        /// Because the parameter is passed by ref, a body here could replace the caller's reference
        /// itself. As it stands, the call returns at once.
        /// </summary>
        internal static void Calculer_Poderation_ERE_Chauffage(ref C_Calcul_DPE _Resultat_Calcul)
		{
		}
		

		internal static void Calculer_Poderation_ERE_ECS(ref C_Calcul_DPE _Resultat_Calcul)
		{
		}
		
		internal static void Calculer_Poderation_ERE_Clim(ref C_Calcul_DPE _Resultat_Calcul)
		{
		}
	}
}
