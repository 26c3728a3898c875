#pragma warning disable 1591
#pragma warning disable 612, 618
#pragma warning disable 649

namespace Torlavo.Virtualisation
{
	/// <summary>
	/// Declared with no base class and no attributes, so the property names exactly as written,
	/// including case, are all that any name-based mapping can match; renaming one changes that
	/// public name.
	/// </summary>
	public class C_Z_Exp_Handicape_General
	{
		/// <summary>
		/// Lowercase name unlike the rest; any string is accepted, and the class enforces no format
		/// or uniqueness.
		/// </summary>
		public string id { get; set; } 
		/// <summary>
		/// There are fifty-one numbered slots, Data_0 through Data_50, and the class gives them no
		/// meaning beyond their index.
		/// </summary>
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
		/// <summary>
		/// Each stem from here to the surface values appears twice, once with _AV and once with
		/// _AP; the two members of a pair are independent and either can be null while the other is
		/// set.
		/// </summary>
		public string TxtActivite_principale_AV { get; set; } 
		public string TxtActivite_principale_AP { get; set; } 
		public string TxtActivite_Secondaires_AV { get; set; } 
		public string TxtActivite_Secondaires_AP { get; set; } 
		public string Txt_Classement_Secu_Incendie_AV { get; set; } 
		public string Txt_Classement_Secu_Incendie_AP { get; set; } 
		public string Txt_Id_Exploitant_AV { get; set; } 
		public string Txt_Id_Exploitant_AP { get; set; } 
		public string Txt_Surface_Plancher_AV { get; set; } 
		public string Txt_Surface_Plancher_AP { get; set; } 
		/// <summary>
		/// Chk_ values are strings, not booleans, so null, empty and any text can be stored;
		/// nothing limits them to two states.
		/// </summary>
		public string Chk_Construction_Neuve { get; set; } 
		public string Chk_Demande_PC_En_Cours { get; set; } 
		public string Chk_TvxMise_Conformite { get; set; } 
		public string Chk_Extension { get; set; } 
		public string Chk_Rehabilitation { get; set; } 
		public string Chk_TvxAmenagement { get; set; } 
		public string Chk_Creation_Volumes { get; set; } 
		public string Chk_ModificationFacades { get; set; } 
		public string Chk_Engagement_ADAP_Ulterieurs { get; set; } 
		/// <summary>
		/// The number and date below are free text; no date format is checked.
		/// </summary>
		public string Txt_Engagement_ADAP_Ulterieurs_Num_AdaP { get; set; } 
		public string Txt_Engagement_ADAP_Ulterieurs_Date_Validation { get; set; } 
		public string Chk_Autorisation_Environnement { get; set; } 
		/// <summary>
		/// Twenty-four properties named by two digits, the first 0 to 5 and the second 1 to 4; for
		/// example Txt_Effectif_23 has first digit 2 and second digit 3. No name exists outside
		/// those ranges, such as Txt_Effectif_05.
		/// </summary>
		public string Txt_Effectif_01 { get; set; } 
		public string Txt_Effectif_02 { get; set; } 
		public string Txt_Effectif_03 { get; set; } 
		public string Txt_Effectif_04 { get; set; } 
		public string Txt_Effectif_11 { get; set; } 
		public string Txt_Effectif_12 { get; set; } 
		public string Txt_Effectif_13 { get; set; } 
		public string Txt_Effectif_14 { get; set; } 
		public string Txt_Effectif_21 { get; set; } 
		public string Txt_Effectif_22 { get; set; } 
		public string Txt_Effectif_23 { get; set; } 
		public string Txt_Effectif_24 { get; set; } 
		public string Txt_Effectif_31 { get; set; } 
		public string Txt_Effectif_32 { get; set; } 
		public string Txt_Effectif_33 { get; set; } 
		public string Txt_Effectif_34 { get; set; } 
		public string Txt_Effectif_41 { get; set; } 
		public string Txt_Effectif_42 { get; set; } 
		public string Txt_Effectif_43 { get; set; } 
		public string Txt_Effectif_44 { get; set; } 
		public string Txt_Effectif_51 { get; set; } 
		public string Txt_Effectif_52 { get; set; } 
		public string Txt_Effectif_53 { get; set; } 
		public string Txt_Effectif_54 { get; set; } 
		/// <summary>
		/// The place counts below are text, and nothing checks a Hand count against the matching
		/// total count.
		/// </summary>
		public string Chk_ADAP_Stationnement_Couvert { get; set; } 
		public string Chk_ADAP_Stationnement_Integre { get; set; } 
		public string Chk_ADAP_Stationnement_Isole { get; set; } 
		public string Txt_ADAP_Stationnement_ParcExistant { get; set; } 
		public string Txt_ADAP_Stationnement_NbPlance_AV { get; set; } 
		public string Txt_ADAP_Stationnement_NbPlance_AP { get; set; } 
		public string Txt_ADAP_Stationnement_NbPlance_Hand_AV { get; set; } 
		public string Txt_ADAP_Stationnement_NbPlance_Hand_AP { get; set; } 
		/// <summary>
		/// Each Chk_ here pairs with a txt_ property written in lowercase, while
		/// Txt_ADAP_Ancienne_Prorogation uses uppercase Txt_; C# names are case-sensitive, so the
		/// exact spelling must be used.
		/// </summary>
		public string Chk_ADAP_Exepmtion_Incendie { get; set; } 
		public string txt_ADAP_Exepmtion_Incendie { get; set; } 
		public string Chk_ADAP_Exepmtion_Hand { get; set; } 
		public string txt_ADAP_Exepmtion_Hand { get; set; } 
		public string Chk_ADAP_Exepmtion_Modalites { get; set; } 
		public string txt_ADAP_Exepmtion_Modalites { get; set; } 
		public string Chk_ADAP_Ancienne_Prorogation { get; set; } 
		public string Txt_ADAP_Ancienne_Prorogation { get; set; } 
		/// <summary>
		/// Nine yearly entries and a Total; the Total is stored, not computed, so setting entries 1
		/// and 2 to "100" and "50" leaves Total as it was, null if never set.
		/// </summary>
		public string Txt_Adap_Cout_annuel_1 { get; set; } 
		public string Txt_Adap_Cout_annuel_2 { get; set; } 
		public string Txt_Adap_Cout_annuel_3 { get; set; } 
		public string Txt_Adap_Cout_annuel_4 { get; set; } 
		public string Txt_Adap_Cout_annuel_5 { get; set; } 
		public string Txt_Adap_Cout_annuel_6 { get; set; } 
		public string Txt_Adap_Cout_annuel_7 { get; set; } 
		public string Txt_Adap_Cout_annuel_8 { get; set; } 
		public string Txt_Adap_Cout_annuel_9 { get; set; } 
		public string Txt_Adap_Cout_annuel_Total { get; set; } 
		public string Chk_info_non_commercial { get; set; } 
		/// <summary>
		/// This maitre_oeuvre property sits apart from the rest of the maitre_oeuvre set that
		/// starts further down.
		/// </summary>
		public string Chk_maitre_oeuvre_Courrier { get; set; } 
		/// <summary>
		/// Start of the demandeur set; the date here is plain text with no format enforced.
		/// </summary>
		public string Txt_demandeur_DateNaissance { get; set; } 
		public string Chk_demandeur_P_Liberal { get; set; } 
		public string Chk_TypeDossier { get; set; } 
		public string Chk_demandeur_PMoral { get; set; } 
		/// <summary>
		/// Mr and Mme are separate strings, and nothing stops both from being set.
		/// </summary>
		public string Chk_demandeur_Mr { get; set; } 
		public string Chk_demandeur_Mme { get; set; } 
		public string Txt_demandeur_prenom { get; set; } 
		public string Txt_demandeur_siret { get; set; } 
		public string Txt_demandeur_Cedex { get; set; } 
		public string Txt_demandeur_BP { get; set; } 
		public string Txt_demandeur_Port { get; set; } 
		public string Txt_demandeur_Fixe { get; set; } 
		public string Txt_demandeur_CP { get; set; } 
		public string Txt_demandeur_Mail { get; set; } 
		public string Txt_demandeur_Loc { get; set; } 
		public string Txt_demandeur_no { get; set; } 
		public string Txt_demandeur_rue { get; set; } 
		public string Txt_demandeur_RS { get; set; } 
		public string Txt_demandeur_nom { get; set; } 
		/// <summary>
		/// Mirrors the demandeur suffixes from DateNaissance to nom, but has no P_Liberal
		/// counterpart.
		/// </summary>
		public string Txt_maitre_oeuvre_DateNaissance { get; set; } 
		public string Chk_maitre_oeuvre_PMoral { get; set; } 
		public string Chk_maitre_oeuvre_Mr { get; set; } 
		public string Chk_maitre_oeuvre_Mme { get; set; } 
		public string Txt_maitre_oeuvre_prenom { get; set; } 
		public string Txt_maitre_oeuvre_siret { get; set; } 
		public string Txt_maitre_oeuvre_Cedex { get; set; } 
		public string Txt_maitre_oeuvre_BP { get; set; } 
		public string Txt_maitre_oeuvre_Port { get; set; } 
		public string Txt_maitre_oeuvre_Fixe { get; set; } 
		public string Txt_maitre_oeuvre_CP { get; set; } 
		public string Txt_maitre_oeuvre_Mail { get; set; } 
		public string Txt_maitre_oeuvre_Loc { get; set; } 
		public string Txt_maitre_oeuvre_no { get; set; } 
		public string Txt_maitre_oeuvre_rue { get; set; } 
		public string Txt_maitre_oeuvre_RS { get; set; } 
		public string Txt_maitre_oeuvre_nom { get; set; } 
		/// <summary>
		/// Each Rb_ property is an independent string, so the class does not keep only one of them
		/// selected.
		/// </summary>
		public string Rb_Un_ERP { get; set; } 
		public string Rb_PL_ERP { get; set; } 
		public string Rb_Un_IOP { get; set; } 
		public string Rb_PL_IOP { get; set; } 
		public string Rb_Un_ERP_2P { get; set; } 
		public string Rb_Un_ERP_3P { get; set; } 
		public string Rb_PL_ERP_1P { get; set; } 
		public string Rb_PL_ERP_2P { get; set; } 
		public string Rb_PL_ERP_3P { get; set; } 
		public string Chk_Un_ERP_SituationF { get; set; } 
		public string Chk_PL_ERP_SituationF { get; set; } 
		public string Chk_PL_ERP_Autre { get; set; } 
		public string Txt_PL_ERP_NbCommune { get; set; } 
		public string Txt_PL_ERP_Autre { get; set; } 
		public string Txt_PL_ERP_NbBatiments { get; set; } 
		public string Chk_Un_ERP_Autre { get; set; } 
		public string Txt_Un_ERP_NbAN { get; set; } 
		public string Txt_Un_ERP_Autre { get; set; } 
		public string Txt_PL_ERP_NbAN { get; set; } 
		public string Txt_Un_IOP_NbAN { get; set; } 
		public string Txt_PL_IOP_NbAN { get; set; } 
		public string Chk_Un_ERP_1er_Groupe { get; set; } 
		public string Chk_Un_ERP_456 { get; set; } 
		public string Chk_Un_ERP_789 { get; set; } 
		public string Chk_Un_IOP { get; set; } 
		public string Chk_PL_ERP_1er_Groupe { get; set; } 
		public string Chk_PL_ERP_456 { get; set; } 
		public string Chk_PL_ERP_789 { get; set; } 
		public string Chk_PL_ERP_798_Complexe { get; set; } 
		public string Chk_PL_IOP { get; set; } 
		/// <summary>
		/// Oui and Non are separate properties and can both hold values at once.
		/// </summary>
		public string Rb_ERP_Dero_Oui { get; set; } 
		public string Rb_ERP_Dero_Non { get; set; } 
		/// <summary>
		/// Lowercase and without any prefix, unlike its neighbours.
		/// </summary>
		public string demande_suite_agenda { get; set; } 
		/// <summary>
		/// Twelve numbered properties, PJ_1 to PJ_12; the number in the middle of the name is part
		/// of the name.
		/// </summary>
		public string Chk_13824_PJ_1 { get; set; } 
		public string Chk_13824_PJ_2 { get; set; } 
		public string Chk_13824_PJ_3 { get; set; } 
		public string Chk_13824_PJ_4 { get; set; } 
		public string Chk_13824_PJ_5 { get; set; } 
		public string Chk_13824_PJ_6 { get; set; } 
		public string Chk_13824_PJ_7 { get; set; } 
		public string Chk_13824_PJ_8 { get; set; } 
		public string Chk_13824_PJ_9 { get; set; } 
		public string Chk_13824_PJ_10 { get; set; } 
		public string Chk_13824_PJ_11 { get; set; } 
		public string Chk_13824_PJ_12 { get; set; } 
		/// <summary>
		/// Seven numbered properties, PJ_1 to PJ_7, so a loop over this group has a different upper
		/// bound than the group above.
		/// </summary>
		public string Chk_15246_PJ_1 { get; set; } 
		public string Chk_15246_PJ_2 { get; set; } 
		public string Chk_15246_PJ_3 { get; set; } 
		public string Chk_15246_PJ_4 { get; set; } 
		public string Chk_15246_PJ_5 { get; set; } 
		public string Chk_15246_PJ_6 { get; set; } 
		public string Chk_15246_PJ_7 { get; set; } 
		public string Txt_15797_ActiviteP { get; set; } 
		public string Txt_15797_ActiviteAnnexe { get; set; } 
		public string Txt_15797_Activite_Classement { get; set; } 
		public string Txt_15797_Activite_IdExploitant { get; set; } 
		/// <summary>
		/// Rows SS, 1, 2, 3, cumule and RCZ each have Perso, Public, Total and Type; the Total and
		/// cumule values are stored as given, not derived from the other rows or columns.
		/// </summary>
		public string Txt_15797_Effectif_SSPerso { get; set; } 
		public string Txt_15797_Effectif_SSPublic { get; set; } 
		public string Txt_15797_Effectif_SSTotal { get; set; } 
		public string Txt_15797_Effectif_SSType { get; set; } 
		public string Txt_15797_Effectif_1Perso { get; set; } 
		public string Txt_15797_Effectif_1Public { get; set; } 
		public string Txt_15797_Effectif_1Total { get; set; } 
		public string Txt_15797_Effectif_1Type { get; set; } 
		public string Txt_15797_Effectif_2Perso { get; set; } 
		public string Txt_15797_Effectif_2Public { get; set; } 
		public string Txt_15797_Effectif_2Total { get; set; } 
		public string Txt_15797_Effectif_2Type { get; set; } 
		public string Txt_15797_Effectif_3Perso { get; set; } 
		public string Txt_15797_Effectif_3Public { get; set; } 
		public string Txt_15797_Effectif_3Total { get; set; } 
		public string Txt_15797_Effectif_3Type { get; set; } 
		public string Txt_15797_Effectif_cumulePerso { get; set; } 
		public string Txt_15797_Effectif_cumulePublic { get; set; } 
		public string Txt_15797_Effectif_cumuleTotal { get; set; } 
		public string Txt_15797_Effectif_cumuleType { get; set; } 
		public string Txt_15797_Effectif_RCZPerso { get; set; } 
		public string Txt_15797_Effectif_RCZPublic { get; set; } 
		public string Txt_15797_Effectif_RCZTotal { get; set; } 
		public string Txt_15797_Effectif_RCZType { get; set; } 
		public string Txt_15797_Effectif_NbrAcces { get; set; } 
		/// <summary>
		/// Names in this group differ in spelling and underscores from the ADAP parking group
		/// above, so code that builds names from one group's pattern will not find these.
		/// </summary>
		public string Chk_15797_Stationnement_Couver { get; set; } 
		public string Chk_15797_StationnementIntegre { get; set; } 
		public string Chk_15797_StationnementIsole { get; set; } 
		/// <summary>
		/// These counts are stored separately from the ADAP parking counts, and setting one group
		/// does not update the other.
		/// </summary>
		public string Txt_15797_Stationnement_NbrPlaceAV { get; set; } 
		public string Txt_15797_Stationnement_NbrPlaceAP { get; set; } 
		public string Txt_15797_Stationnement_NbrHandAV { get; set; } 
		public string Txt_15797_Stationnement_NbrHandAP { get; set; } 
		public string Chk_15797_Derogation_Accessibilite { get; set; } 
		public string Chk_15797_Derogation_Securite { get; set; } 
		/// <summary>
		/// Uses uppercase Txt_ for the text that pairs with each Chk_ above, unlike the lowercase
		/// txt_ pairs in the ADAP exemption group.
		/// </summary>
		public string Txt_15797_Derogation_Accessibilite { get; set; } 
		public string Txt_15797_Derogation_Securite { get; set; } 
	}
}
