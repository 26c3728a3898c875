/*
 * Holds, as plain strings, the entries of one detail record, grouped as PhotoVoltaique, Eolien,
 * Cogeneration and couples fields, plus descriptive text and a technical-sheet payload. Each
 * public property is an auto-implemented get/set with no validation or conversion, so callers may
 * write any string, including null, in any order.
 */
using System.Security.Cryptography;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
	public class C_DPE2020_ENR_details
	{
		//PhotoVoltaique
		private string _verif_icone;
		private string _Chk_PhotoVoltaique;
		private string _Txt_PhotoVoltaique_Surface;
		private string _Txt_PhotoVoltaique_Produite;
		private string _Chk_PhotoVoltaique_Manuel;
		//Spécial Eolien//
		private string _Chk_Eolien;
		private string _Txt_Eolien_Nb;
		private string _Chk_Eolien_Manuel;
		private string _Txt_Eolien_Produite;
		//Spécial Cogeneration //
		private string _Chk_Cogeneration;
		private string _Chk_Cogeneration_pas_ENR;
		private string _Txt_Cogeneration_Produite;
		private string _Chk_Cogeneration_manuel;
		private string _Cmb_libelle_composant;
		private string _Check_libelle_composant;
		
		//Spécial Couples ////
		private string _Reco_possible;
		private string _Chk_collectif;
		private string _Cmb_Abonnements_clef_code_composant;

		private string _Check_Txt_Descriptif_Manuel;
		private string _Txt_Descriptif_ADEME;
		
		private string _Chk_PhotoVoltaique_str;
		private string _Txt_PhotoVoltaique_Inclinaision_SelectedIndex;
		private string _Txt_PhotoVoltaique_Orientation_SelectedIndex;
		private string _Txt_PhotoVoltaique_Nb_cellules;
		private string _Chk_Eolien_str;
		private string _Chk_Cogeneration_str;
		private string _Chk_Cogeneration_pas_ENR_str;

		// fiche technique composant 
		private string _data_fiche_technique;

		public string verif_icone { get; set; }
		public string Chk_PhotoVoltaique { get; set; }
		/// <summary>
		/// Stored apart from Chk_PhotoVoltaique; nothing here keeps the two in step, so setting one
		/// leaves the other unchanged.
		/// </summary>
		public string Chk_PhotoVoltaique_str { get; set; }
		public string Txt_PhotoVoltaique_Surface { get; set; }
		public string Txt_PhotoVoltaique_Produite { get; set; }
		public string Chk_PhotoVoltaique_Manuel { get; set; }
		/// <summary>
		/// Although the name says SelectedIndex, the value is kept as text with no range check, so
		/// numbers must be parsed by the caller.
		/// </summary>
		public string Txt_PhotoVoltaique_Inclinaision_SelectedIndex { get; set; }
		public string Txt_PhotoVoltaique_Orientation_SelectedIndex { get; set; }
		/// <summary>
		/// Returns the orientation string exactly as stored, null if never set, with no parsing or
		/// lookup.
		/// </summary>
		public string tv_coef_orientation_pv_id()
		{
			return Txt_PhotoVoltaique_Orientation_SelectedIndex;
		}
		public string Txt_PhotoVoltaique_Nb_cellules { get; set; }

		//Eolien
		public string Chk_Eolien { get; set; }
		/// <summary>
		/// Like the PhotoVoltaique pair, this is independent of Chk_Eolien and is not derived from
		/// it.
		/// </summary>
		public string Chk_Eolien_str { get; set; }
		public string Txt_Eolien_Nb { get; set; }
		public string Chk_Eolien_Manuel { get; set; }
		public string Txt_Eolien_Produite { get; set; }

		//Cogeneration
		public string Chk_Cogeneration { get; set; }
		public string Chk_Cogeneration_str { get; set; }
		public string Chk_Cogeneration_pas_ENR { get; set; }
		/// <summary>
		/// Independent of Chk_Cogeneration_pas_ENR; both must be set separately to agree.
		/// </summary>
		public string Chk_Cogeneration_pas_ENR_str { get; set; }
		public string Txt_Cogeneration_Produite { get; set; }
		public string Chk_Cogeneration_manuel { get; set; }
		public string Cmb_libelle_composant { get; set; }
		/// <summary>
		/// Paired with Cmb_libelle_composant only by name; neither property reads or updates the
		/// other.
		/// </summary>
		public string Check_libelle_composant { get; set; }

		//Spécial Couples //
		public string Reco_possible { get; set; }
		public string Chk_collectif { get; set; }

		public string Check_Txt_Descriptif_Manuel { get; set; }
		public string Txt_Descriptif_ADEME { get; set; }

		// fiche technique composant 
		public string data_fiche_technique { get; set; }
	}
}
