/*
 * Holds one general record as a flat set of mutable values: a single bool flag and many string
 * fields, each exposed through a public property whose getter returns the backing field and whose
 * setter stores the incoming value unchanged, with no parsing, validation or side effects. No
 * property reads or writes another, so values can be assigned in any order and nothing ties one
 * field to another. A new instance starts with every string null and the flag false, because the
 * constructor assigns nothing. The class also carries a static string shared by every instance and
 * two methods that return null without reading any field.
 */
using Torlavo.ADO;

namespace Torlavo.Virtualisation
{
	/// <summary>
	/// Instances do nothing beyond storage. Reading a property right after setting it returns the
	/// same string reference. For example, setting TxtSurfaceHabitable to "85,5" and reading it
	/// back gives "85,5", not a number. Any conversion, default or consistency rule between fields
	/// has to be applied by the code that fills or reads the object.
	/// </summary>
	public class C_Z_DPE_2012_General
	{
		/// <summary>
		/// This is the only non-string field. As a bool it defaults to false, so an instance whose
		/// pas_de_calcul_ch was never assigned reports false rather than an unset state.
		/// </summary>
		private bool _pas_de_calcul_ch;
		/// <summary>
		/// From here on every field is a string, including ones whose names suggest checkbox
		/// states, counts, years or indexes. They default to null, so readers must tell null apart
		/// from an empty string and from a value such as "0" themselves.
		/// </summary>
		private string _Cmb_Activite;
		private string _Cmb_Activite_ADEME;
		private string _erreur_sur_le_dpe;
		/// <summary>
		/// Although named as a selected index, this holds text. A value like "3" stays the string
		/// "3", and nothing ties it to any list, so an out-of-range or non-numeric value is
		/// accepted silently.
		/// </summary>
		private string _Cmb_Type_Batiment_SelectedIndex;
		private string _Cmb_Type_Batiment_detail;
		/// <summary>
		/// Surface and height are kept as raw text. Decimal separators, units, spaces and empty
		/// input pass through untouched, so parsing with the right culture is left to whoever reads
		/// them.
		/// </summary>
		private string _TxtSurfaceHabitable;
		private string _TxtHauteurMoyenSousPlafond;
		private string _CmbDepartement_index;
		/// <summary>
		/// CmbAltitude and CmbAltitude_valeur further down are independent strings. Setting one
		/// never updates the other, so a caller that changes one must set the other too if both are
		/// meant to agree.
		/// </summary>
		private string _CmbAltitude;
		/// <summary>
		/// The construction period name and TXT_annee_construction below are stored separately. No
		/// check keeps them consistent, so both can be set to values that contradict each other.
		/// </summary>
		private string _Cmb_annee_construction_nom_donnee;
		private string _TXT_annee_construction;
		private string _chk_presence_cheminee;
		/// <summary>
		/// The ventilation id here and the ventilation name further down are independent. Assigning
		/// the id does not look up or refresh the name.
		/// </summary>
		private string _Cmb_Ventillation_id_donnee;
		private string _Cmb_Nb_niveau;
		private string _Cmb_DPE_Config_ECS_txt;
		private string _Cmb_DPE_Config_CH_txt;
		private string _Cmb_inertie_txt;
		private string _Cmb_Type_Transaction_index;
		private string _chk_methode_Facture;
		private string _chk_methode_Facture_chauffage;
		private string _chk_methode_Facture_ecs;
		private string _chk_methode_Facture_clim;
		private string _cbLogementRepresentatif;
		private string _chk_Facture_non_valides;
		private string _cmbFactureRaison;
		/// <summary>
		/// The energy, cost and CO2 values and their letters are plain strings. A letter is not
		/// derived from its value here, so "A" can sit beside any number until some other code
		/// recomputes it.
		/// </summary>
		private string _txtValEnergie;
		private string _txtValCout_Total;
		private string _txtValCo2;
		private string _txtmodele_DPE;
		private string _methode_calcul;
		private string _txtLettreCo2;
		private string _txtLettreEnergie;
		/// <summary>
		/// These _ERE counterparts are separate from the unsuffixed result fields above. Writing
		/// one set leaves the other as it was, including null if it was never assigned.
		/// </summary>
		private string _txtValCout_Total_ERE;
		private string _txtValEnergie_ERE;
		private string _txtValCo2_ERE;
		private string _txtLettreCo2_ERE;
		private string _txtLettreEnergie_ERE;
		private string _Chk_tertiaire_batiment_entier;
		private string _Chk_tertiaire_batiment_partie;
		private string _Txt_tertiaire_batiment_partie;
		private string _Txt_tertiaire_S_Utile;
		private string _Chk_tertiaire_facture_energie;
		private string _Radio_Picture_Perfo_Maison_Schema;
		private string _CmbAltitude_valeur;
		private string _Cmb_entretien;
		private string _TxtConstatations_diverses;
		private string _Cmb_Nb_appartement;
		private string _Chk_chemin_sans_trappe;
		private string _Cmb_DPE_Config_Clim_nom_donnee;
		private string _Cmb_Type_Batiment_nom_donnee;
		private string _Cmb_Type_Batiment_type;
		private string _Cmb_Type_Transaction_nom_donnee;
		private string _Cmb_Ventillation_nom_donnee;
		/// <summary>
		/// Years are kept as text, so a range, a list or a single year are all stored as given
		/// without any format check.
		/// </summary>
		private string _Annees_tarif_des_energies;
		private string _DPE_Quantite_energier_renouvellable;
		private string _DPE_Quantite_energier_renouvellable_indeterminee;
		private string _CmbDepartement_nom_donnee;
		private string _chk_non_chauffe;
		/// <summary>
		/// The six subscription cost fields are independent strings. None is computed from another,
		/// so the individual, _ERE and reel variants each need their own assignment.
		/// </summary>
		private string _Tarif_Cout_abonnement;
		private string _Tarif_Cout_abonnement_individuel;
		private string _Tarif_Cout_abonnement_ERE;
		private string _Tarif_Cout_abonnement_individuel_ERE;
		private string _Tarif_Cout_abonnement_reel;
		private string _Tarif_Cout_abonnement_reel_individuel;
		private string _Annees_des_factures_constatees;
		/// <summary>
		/// The class performs no encoding or decoding of this text. Whatever form the writer uses
		/// is returned unchanged by the property.
		/// </summary>
		private string _Tableau_resultat_codee;
		private string _Check_mode_DPE_plus_actif;
		private string _Check_mode_DPE_plus_3CLModifiee;
		private string _Cmb_jours_absence_ete;
		private string _Cmb_jours_absence_hivers;
		private string _Cmb_Chauffage_dpe_plus;
		private string _Cmb_ECS_dpe_plus;
		private string _Cmb_Clim_dpe_plus;
		private string _Cmb_T_confort;
		private string _Cmb_T_reduit;
		private string _Cmb_nb_heure_reduit;
		private string _Cmb_Nb_occupant;
		private string _Cmb_equipement_ecs;
		private string _Cmb_exposition_bien_clim;
		private string _Txt_Constatations_conso_reelle_pr_3cl;
		private string _TxtConstatations_diverses2;
		private string _Txt_num_ademe;
		private string _Txt_num_ademe2;
		/// <summary>
		/// The sent-XML, tag, PDF and history fields can hold arbitrarily long text in one string.
		/// Nothing here truncates, escapes or validates the XML content.
		/// </summary>
		private string _Txt_XML_envoye;
		private string _Txt_XML_envoye_tag;
		private string _Txt_PDF_Envoye;
		private string _Txt_historique_ADEME_XML;
		private string _Txt_historique_ADEME_envoie_XML;
		private string _Txt_historique_ADEME_envoie_PDF;
		private string _Txt_historique_ADEME_details;
		private string _commentaires_Ouvtrants;
		private string _commentaires_Ponts;
		private string _commentaires_Planchers;
		private string _commentaires_Plafonds;
		private string _commentaires_Murs;
		private string _commentaires_ENRs;
		private string _commentaires_ECSs;
		private string _commentaires_Clims;
		private string _commentaires_Chauffages;
		private string _Txt_commentaires_environnement;
		/// <summary>
		/// The picture fields hold only a string per direction. The class neither loads nor checks
		/// anything they refer to, so a stale or empty value is kept as is.
		/// </summary>
		private string _PictureFacade_NO;
		private string _PictureFacade_SE;
		private string _PictureFacade_NE;
		private string _PictureFacade_SO;
		private string _PictureEnv_NO;
		private string _PictureEnv_SE;
		private string _PictureEnv_NE;
		private string _PictureEnv_SO;
		private string _Cmb_T_clim;
		private string _Cmb_facade_orientation_NO;
		private string _Cmb_facade_orientation_NE;
		private string _Cmb_facade_orientation_SE;
		private string _Cmb_facade_orientation_SO;
		private string _Cmb_env_orientation_NO;
		private string _Cmb_env_orientation_NE;
		private string _Cmb_env_orientation_SE;
		private string _Cmb_env_orientation_SO;
		private string _ventillation_Descriptions_fiche_technique;
		private string _ventillation_XML;
		private string _Version_logiciel;
		private string _dpe_vierge;
		private string _XML_Sauvagarde_stat;
		private string _Ville_XML;
		private string _XML_Sauvagarde_stat_ERE;
		private string _Txt_Cmb_Chauffage_dpe_plus;
		private string _Txt_Cmb_ECS_dpe_plus;
		private string _Txt_Cmb_Clim_dpe_plus;
		private string _Txt_surface_chauffee_logement;
		private string _Chk_Logement_chauffe_non_uniforme;
		private string _Chk_DPE_Mention;
		private string _Txt_Numero_Affaire;
		private string _Nb_Recommandations;

		/// <summary>
		/// The constructor has no body, so every field keeps its language default: null for each
		/// string and false for pas_de_calcul_ch. Callers that need other defaults must set them
		/// after construction.
		/// </summary>
		public C_Z_DPE_2012_General()
		{
		}

		/// <summary>
		/// This is the first exposed property, though its field is declared later. Declaration
		/// order has no effect because no field initialisers run.
		/// </summary>
		public string erreur_sur_le_dpe 
		{ 
			get{ return( _erreur_sur_le_dpe  );}
			set{ _erreur_sur_le_dpe = value;} 
		}
		/// <summary>
		/// This is the one bool property. Unlike the string properties, it cannot represent "not
		/// set" as distinct from false.
		/// </summary>
		public bool pas_de_calcul_ch 
		{ 
			get{ return( _pas_de_calcul_ch  );}
			set{ _pas_de_calcul_ch = value;} 
		}

		/// <summary>
		/// Cmb_Activite and Cmb_Activite_ADEME are two unrelated slots. Setting one does not
		/// translate into or overwrite the other.
		/// </summary>
		public string Cmb_Activite 
		{ 
			get{ return( _Cmb_Activite  );}
			set{ _Cmb_Activite = value;} 
		}
		public string Cmb_Activite_ADEME 
		{ 
			get{return(_Cmb_Activite_ADEME);}
			set{_Cmb_Activite_ADEME = value;}
		}

		public string Cmb_Type_Batiment_SelectedIndex 
		{ 
			get{ return( _Cmb_Type_Batiment_SelectedIndex  );}
			set{ _Cmb_Type_Batiment_SelectedIndex = value;} 
		}
		public string Cmb_Type_Batiment_detail 
		{ 
			get{ return( _Cmb_Type_Batiment_detail  );}
			set{ _Cmb_Type_Batiment_detail = value;} 
		}
		public string TxtSurfaceHabitable 
		{ 
			get{ return( _TxtSurfaceHabitable  );}
			set{ _TxtSurfaceHabitable = value;} 
		}
		public string TxtHauteurMoyenSousPlafond 
		{ 
			get{ return( _TxtHauteurMoyenSousPlafond  );}
			set{ _TxtHauteurMoyenSousPlafond = value;} 
		}
		public string CmbDepartement_index 
		{ 
			get{ return( _CmbDepartement_index  );}
			set{ _CmbDepartement_index = value;} 
		}
		public string CmbAltitude 
		{ 
			get{ return( _CmbAltitude  );}
			set{ _CmbAltitude = value;} 
		}
		public string Cmb_annee_construction_nom_donnee 
		{ 
			get{ return( _Cmb_annee_construction_nom_donnee  );}
			set{ _Cmb_annee_construction_nom_donnee = value;} 
		}
		public string TXT_annee_construction 
		{ 
			get{ return( _TXT_annee_construction  );}
			set{ _TXT_annee_construction = value;} 
		}
		public string chk_presence_cheminee 
		{ 
			get{ return( _chk_presence_cheminee  );}
			set{ _chk_presence_cheminee = value;} 
		}
		public string Cmb_Ventillation_id_donnee 
		{ 
			get{ return( _Cmb_Ventillation_id_donnee  );}
			set{ _Cmb_Ventillation_id_donnee = value;} 
		}
		public string Cmb_Nb_niveau 
		{ 
			get{ return( _Cmb_Nb_niveau  );}
			set{ _Cmb_Nb_niveau = value;} 
		}
		public string Cmb_DPE_Config_ECS_txt 
		{ 
			get{ return( _Cmb_DPE_Config_ECS_txt  );}
			set{ _Cmb_DPE_Config_ECS_txt = value;} 
		}
		public string Cmb_DPE_Config_CH_txt 
		{ 
			get{ return( _Cmb_DPE_Config_CH_txt  );}
			set{ _Cmb_DPE_Config_CH_txt = value;} 
		}
		public string Cmb_inertie_txt 
		{ 
			get{ return( _Cmb_inertie_txt  );}
			set{ _Cmb_inertie_txt = value;} 
		}
		public string Cmb_Type_Transaction_index 
		{ 
			get{ return( _Cmb_Type_Transaction_index  );}
			set{ _Cmb_Type_Transaction_index = value;} 
		}
		/// <summary>
		/// chk_methode_Facture and the chauffage, ecs and clim variants that follow are stored
		/// separately. Setting the general one does not propagate to the three specific ones, and
		/// vice versa, so combinations that look inconsistent are possible.
		/// </summary>
		public string chk_methode_Facture 
		{ 
			get{ return( _chk_methode_Facture  );}
			set{ _chk_methode_Facture = value;} 
		}
		
		public string chk_methode_Facture_chauffage 
		{ 
			get{ return( _chk_methode_Facture_chauffage  );}
			set{ _chk_methode_Facture_chauffage = value;} 
		}
		
		public string chk_methode_Facture_ecs 
		{ 
			get{ return( _chk_methode_Facture_ecs  );}
			set{ _chk_methode_Facture_ecs = value;} 
		}
		
		public string chk_methode_Facture_clim 
		{ 
			get{ return( _chk_methode_Facture_clim  );}
			set{ _chk_methode_Facture_clim = value;} 
		}
		public string cbLogementRepresentatif 
		{ 
			get{ return( _cbLogementRepresentatif  );}
			set{ _cbLogementRepresentatif = value;} 
		}
		public string chk_Facture_non_valides 
		{ 
			get{ return( _chk_Facture_non_valides  );}
			set{ _chk_Facture_non_valides = value;} 
		}
		public string cmbFactureRaison 
		{ 
			get{ return( _cmbFactureRaison  );}
			set{ _cmbFactureRaison = value;} 
		}
		/// <summary>
		/// Result values are text, so "0", "" and null are three different states that readers must
		/// handle explicitly.
		/// </summary>
		public string txtValEnergie 
		{ 
			get{ return( _txtValEnergie  );}
			set{ _txtValEnergie = value;} 
		}
		public string txtValCout_Total 
		{ 
			get{ return( _txtValCout_Total  );}
			set{ _txtValCout_Total = value;} 
		}
		public string txtValCout_Total_ERE 
		{ 
			get{ return( _txtValCout_Total_ERE  );}
			set{ _txtValCout_Total_ERE = value;} 
		}
		public string txtValCo2 
		{ 
			get{ return( _txtValCo2  );}
			set{ _txtValCo2 = value;} 
		}
		public string txtmodele_DPE 
		{ 
			get{ return( _txtmodele_DPE  );}
			set{ _txtmodele_DPE = value;} 
		}
		public string methode_calcul 
		{ 
			get{ return( _methode_calcul  );}
			set{ _methode_calcul = value;} 
		}
		/// <summary>
		/// The letter is stored as given. Lowercase, several characters or an empty string are all
		/// accepted.
		/// </summary>
		public string txtLettreCo2 
		{ 
			get{ return( _txtLettreCo2  );}
			set{ _txtLettreCo2 = value;} 
		}
		public string txtLettreEnergie 
		{ 
			get{ return( _txtLettreEnergie  );}
			set{ _txtLettreEnergie = value;} 
		}
		public string txtValEnergie_ERE 
		{ 
			get{ return( _txtValEnergie_ERE  );}
			set{ _txtValEnergie_ERE = value;} 
		}
		public string txtValCo2_ERE 
		{ 
			get{ return( _txtValCo2_ERE  );}
			set{ _txtValCo2_ERE = value;} 
		}
		public string txtLettreCo2_ERE 
		{ 
			get{ return( _txtLettreCo2_ERE  );}
			set{ _txtLettreCo2_ERE = value;} 
		}
		public string txtLettreEnergie_ERE 
		{ 
			get{ return( _txtLettreEnergie_ERE  );}
			set{ _txtLettreEnergie_ERE = value;} 
		}
		/// <summary>
		/// The whole-building and part-of-building checks are two independent strings. Both can
		/// hold a set-looking value at once, because nothing here enforces that only one applies.
		/// </summary>
		public string Chk_tertiaire_batiment_entier 
		{ 
			get{ return( _Chk_tertiaire_batiment_entier  );}
			set{ _Chk_tertiaire_batiment_entier = value;} 
		}
		public string Chk_tertiaire_batiment_partie 
		{ 
			get{ return( _Chk_tertiaire_batiment_partie  );}
			set{ _Chk_tertiaire_batiment_partie = value;} 
		}
		public string Txt_tertiaire_batiment_partie 
		{ 
			get{ return( _Txt_tertiaire_batiment_partie  );}
			set{ _Txt_tertiaire_batiment_partie = value;} 
		}
		public string Txt_tertiaire_S_Utile 
		{ 
			get{ return( _Txt_tertiaire_S_Utile  );}
			set{ _Txt_tertiaire_S_Utile = value;} 
		}
		public string Chk_tertiaire_facture_energie 
		{ 
			get{ return( _Chk_tertiaire_facture_energie  );}
			set{ _Chk_tertiaire_facture_energie = value;} 
		}
		public string Radio_Picture_Perfo_Maison_Schema 
		{ 
			get{ return( _Radio_Picture_Perfo_Maison_Schema  );}
			set{ _Radio_Picture_Perfo_Maison_Schema = value;} 
		}
		/// <summary>
		/// This is kept separate from CmbAltitude above. Reading one never falls back to the other
		/// when it is null.
		/// </summary>
		public string CmbAltitude_valeur 
		{ 
			get{ return( _CmbAltitude_valeur  );}
			set{ _CmbAltitude_valeur = value;} 
		}
		public string Cmb_entretien 
		{ 
			get{ return( _Cmb_entretien  );}
			set{ _Cmb_entretien = value;} 
		}
		public string TxtConstatations_diverses 
		{ 
			get{ return( _TxtConstatations_diverses  );}
			set{ _TxtConstatations_diverses = value;} 
		}
		public string Cmb_Nb_appartement 
		{ 
			get{ return( _Cmb_Nb_appartement  );}
			set{ _Cmb_Nb_appartement = value;} 
		}
		public string Chk_chemin_sans_trappe 
		{ 
			get{ return( _Chk_chemin_sans_trappe  );}
			set{ _Chk_chemin_sans_trappe = value;} 
		}
		public string Cmb_DPE_Config_Clim_nom_donnee 
		{ 
			get{ return( _Cmb_DPE_Config_Clim_nom_donnee  );}
			set{ _Cmb_DPE_Config_Clim_nom_donnee = value;} 
		}
		public string Cmb_Type_Batiment_nom_donnee 
		{ 
			get{ return( _Cmb_Type_Batiment_nom_donnee  );}
			set{ _Cmb_Type_Batiment_nom_donnee = value;} 
		}
		public string Cmb_Type_Batiment_type 
		{ 
			get{ return( _Cmb_Type_Batiment_type  );}
			set{ _Cmb_Type_Batiment_type = value;} 
		}
		public string Cmb_Type_Transaction_nom_donnee 
		{ 
			get{ return( _Cmb_Type_Transaction_nom_donnee  );}
			set{ _Cmb_Type_Transaction_nom_donnee = value;} 
		}
		public string Cmb_Ventillation_nom_donnee 
		{ 
			get{ return( _Cmb_Ventillation_nom_donnee  );}
			set{ _Cmb_Ventillation_nom_donnee = value;} 
		}
		public string Annees_tarif_des_energies 
		{ 
			get{ return( _Annees_tarif_des_energies  );}
			set{ _Annees_tarif_des_energies = value;} 
		}
		/// <summary>
		/// The renouvellable quantity and its _indeterminee flag are independent. A quantity can be
		/// present while the flag also says undetermined.
		/// </summary>
		public string DPE_Quantite_energier_renouvellable 
		{ 
			get{ return( _DPE_Quantite_energier_renouvellable  );}
			set{ _DPE_Quantite_energier_renouvellable = value;} 
		}
		public string DPE_Quantite_energier_renouvellable_indeterminee 
		{ 
			get{ return( _DPE_Quantite_energier_renouvellable_indeterminee  );}
			set{ _DPE_Quantite_energier_renouvellable_indeterminee = value;} 
		}
		public string CmbDepartement_nom_donnee 
		{ 
			get{ return( _CmbDepartement_nom_donnee  );}
			set{ _CmbDepartement_nom_donnee = value;} 
		}
		public string chk_non_chauffe 
		{ 
			get{ return( _chk_non_chauffe  );}
			set{ _chk_non_chauffe = value;} 
		}
		public string Tarif_Cout_abonnement 
		{ 
			get{ return( _Tarif_Cout_abonnement  );}
			set{ _Tarif_Cout_abonnement = value;} 
		}
		public string Tarif_Cout_abonnement_individuel 
		{ 
			get{ return( _Tarif_Cout_abonnement_individuel  );}
			set{ _Tarif_Cout_abonnement_individuel = value;} 
		}
		public string Tarif_Cout_abonnement_ERE 
		{ 
			get{ return( _Tarif_Cout_abonnement_ERE  );}
			set{ _Tarif_Cout_abonnement_ERE = value;} 
		}
		public string Tarif_Cout_abonnement_individuel_ERE 
		{ 
			get{ return( _Tarif_Cout_abonnement_individuel_ERE  );}
			set{ _Tarif_Cout_abonnement_individuel_ERE = value;} 
		}
		public string Tarif_Cout_abonnement_reel 
		{ 
			get{ return( _Tarif_Cout_abonnement_reel  );}
			set{ _Tarif_Cout_abonnement_reel = value;} 
		}
		public string Tarif_Cout_abonnement_reel_individuel 
		{ 
			get{ return( _Tarif_Cout_abonnement_reel_individuel  );}
			set{ _Tarif_Cout_abonnement_reel_individuel = value;} 
		}
		public string Annees_des_factures_constatees 
		{ 
			get{ return( _Annees_des_factures_constatees  );}
			set{ _Annees_des_factures_constatees = value;} 
		}
		/// <summary>
		/// The getter returns the stored text exactly. No decoding happens on read.
		/// </summary>
		public string Tableau_resultat_codee 
		{ 
			get{ return( _Tableau_resultat_codee  );}
			set{ _Tableau_resultat_codee = value;} 
		}
		/// <summary>
		/// Both DPE plus mode flags are strings, not bools. The class does not interpret values
		/// such as "True", "1" or "oui", so every reader must agree on one convention.
		/// </summary>
		public string Check_mode_DPE_plus_actif 
		{ 
			get{ return( _Check_mode_DPE_plus_actif  );}
			set{ _Check_mode_DPE_plus_actif = value;} 
		}
		public string Check_mode_DPE_plus_3CLModifiee 
		{ 
			get{ return( _Check_mode_DPE_plus_3CLModifiee  );}
			set{ _Check_mode_DPE_plus_3CLModifiee = value;} 
		}
		public string Cmb_jours_absence_ete 
		{ 
			get{ return( _Cmb_jours_absence_ete  );}
			set{ _Cmb_jours_absence_ete = value;} 
		}
		public string Cmb_jours_absence_hivers 
		{ 
			get{ return( _Cmb_jours_absence_hivers  );}
			set{ _Cmb_jours_absence_hivers = value;} 
		}
		public string Cmb_Chauffage_dpe_plus 
		{ 
			get{ return( _Cmb_Chauffage_dpe_plus  );}
			set{ _Cmb_Chauffage_dpe_plus = value;} 
		}
		public string Cmb_ECS_dpe_plus 
		{ 
			get{ return( _Cmb_ECS_dpe_plus  );}
			set{ _Cmb_ECS_dpe_plus = value;} 
		}
		public string Cmb_Clim_dpe_plus 
		{ 
			get{ return( _Cmb_Clim_dpe_plus  );}
			set{ _Cmb_Clim_dpe_plus = value;} 
		}
		/// <summary>
		/// The temperature and hour settings are text. A value like "19" is not range-checked or
		/// converted, so out-of-range entries survive storage.
		/// </summary>
		public string Cmb_T_confort 
		{ 
			get{ return( _Cmb_T_confort  );}
			set{ _Cmb_T_confort = value;} 
		}
		public string Cmb_T_reduit 
		{ 
			get{ return( _Cmb_T_reduit  );}
			set{ _Cmb_T_reduit = value;} 
		}
		public string Cmb_nb_heure_reduit 
		{ 
			get{ return( _Cmb_nb_heure_reduit  );}
			set{ _Cmb_nb_heure_reduit = value;} 
		}
		public string Cmb_Nb_occupant 
		{ 
			get{ return( _Cmb_Nb_occupant  );}
			set{ _Cmb_Nb_occupant = value;} 
		}
		public string Cmb_equipement_ecs 
		{ 
			get{ return( _Cmb_equipement_ecs  );}
			set{ _Cmb_equipement_ecs = value;} 
		}
		public string Cmb_exposition_bien_clim 
		{ 
			get{ return( _Cmb_exposition_bien_clim  );}
			set{ _Cmb_exposition_bien_clim = value;} 
		}
		public string Txt_Constatations_conso_reelle_pr_3cl 
		{ 
			get{ return( _Txt_Constatations_conso_reelle_pr_3cl  );}
			set{ _Txt_Constatations_conso_reelle_pr_3cl = value;} 
		}
		public string TxtConstatations_diverses2 
		{ 
			get{ return( _TxtConstatations_diverses2  );}
			set{ _TxtConstatations_diverses2 = value;} 
		}
		/// <summary>
		/// Txt_num_ademe and Txt_num_ademe2 are separate slots. Assigning one never copies into the
		/// other.
		/// </summary>
		public string Txt_num_ademe 
		{ 
			get{ return( _Txt_num_ademe  );}
			set{ _Txt_num_ademe = value;} 
		}
		public string Txt_num_ademe2 
		{ 
			get{ return( _Txt_num_ademe2  );}
			set{ _Txt_num_ademe2 = value;} 
		}
		/// <summary>
		/// The sent XML and its tag are stored in two properties. Updating the XML does not clear
		/// or refresh the tag.
		/// </summary>
		public string Txt_XML_envoye 
		{ 
			get{ return( _Txt_XML_envoye  );}
			set{ _Txt_XML_envoye = value;} 
		}
		public string Txt_XML_envoye_tag 
		{ 
			get{ return( _Txt_XML_envoye_tag  );}
			set{ _Txt_XML_envoye_tag = value;} 
		}

		public string Txt_PDF_Envoye 
		{ 
			get{ return( _Txt_PDF_Envoye  );}
			set{ _Txt_PDF_Envoye = value;} 
		}

		/// <summary>
		/// The history properties each hold a whole block of text. Appending means reading the
		/// current value, concatenating and setting it back, which this class does not do for the
		/// caller.
		/// </summary>
		public string Txt_historique_ADEME_XML 
		{ 
			get{ return( _Txt_historique_ADEME_XML  );}
			set{ _Txt_historique_ADEME_XML = value;} 
		}

		public string Txt_historique_ADEME_envoie_XML 
		{ 
			get{ return( _Txt_historique_ADEME_envoie_XML  );}
			set{ _Txt_historique_ADEME_envoie_XML = value;} 
		}

		public string Txt_historique_ADEME_envoie_PDF 
		{ 
			get{ return( _Txt_historique_ADEME_envoie_PDF  );}
			set{ _Txt_historique_ADEME_envoie_PDF = value;} 
		}
		public string Txt_historique_ADEME_details 
		{ 
			get{ return( _Txt_historique_ADEME_details  );}
			set{ _Txt_historique_ADEME_details = value;} 
		}

		/// <summary>
		/// Each comment section has its own string. The class never merges them, so an export that
		/// needs all of them must read each property.
		/// </summary>
		public string commentaires_Ouvtrants 
		{ 
			get{ return( _commentaires_Ouvtrants  );}
			set{ _commentaires_Ouvtrants = value;} 
		}
		public string commentaires_Ponts 
		{ 
			get{ return( _commentaires_Ponts  );}
			set{ _commentaires_Ponts = value;} 
		}
		public string commentaires_Planchers 
		{ 
			get{ return( _commentaires_Planchers  );}
			set{ _commentaires_Planchers = value;} 
		}
		public string commentaires_Plafonds 
		{ 
			get{ return( _commentaires_Plafonds  );}
			set{ _commentaires_Plafonds = value;} 
		}
		public string commentaires_Murs 
		{ 
			get{ return( _commentaires_Murs  );}
			set{ _commentaires_Murs = value;} 
		}
		public string commentaires_ENRs 
		{ 
			get{ return( _commentaires_ENRs  );}
			set{ _commentaires_ENRs = value;} 
		}
		public string commentaires_ECSs 
		{ 
			get{ return( _commentaires_ECSs  );}
			set{ _commentaires_ECSs = value;} 
		}
		public string commentaires_Clims 
		{ 
			get{ return( _commentaires_Clims  );}
			set{ _commentaires_Clims = value;} 
		}
		public string commentaires_Chauffages 
		{ 
			get{ return( _commentaires_Chauffages  );}
			set{ _commentaires_Chauffages = value;} 
		}
		public string Txt_commentaires_environnement 
		{ 
			get{ return( _Txt_commentaires_environnement  );}
			set{ _Txt_commentaires_environnement = value;} 
		}
		/// <summary>
		/// Picture properties store only text per direction. No relation with the matching
		/// orientation properties further down is kept.
		/// </summary>
		public string PictureFacade_NO 
		{ 
			get{ return( _PictureFacade_NO  );}
			set{ _PictureFacade_NO = value;} 
		}
		public string PictureFacade_SE 
		{ 
			get{ return( _PictureFacade_SE  );}
			set{ _PictureFacade_SE = value;} 
		}
		public string PictureFacade_NE 
		{ 
			get{ return( _PictureFacade_NE  );}
			set{ _PictureFacade_NE = value;} 
		}
		public string PictureFacade_SO 
		{ 
			get{ return( _PictureFacade_SO  );}
			set{ _PictureFacade_SO = value;} 
		}
		public string PictureEnv_NO 
		{ 
			get{ return( _PictureEnv_NO  );}
			set{ _PictureEnv_NO = value;} 
		}
		public string PictureEnv_SE 
		{ 
			get{ return( _PictureEnv_SE  );}
			set{ _PictureEnv_SE = value;} 
		}
		public string PictureEnv_NE 
		{ 
			get{ return( _PictureEnv_NE  );}
			set{ _PictureEnv_NE = value;} 
		}
		public string PictureEnv_SO 
		{ 
			get{ return( _PictureEnv_SO  );}
			set{ _PictureEnv_SO = value;} 
		}
		public string Cmb_T_clim 
		{ 
			get{ return( _Cmb_T_clim  );}
			set{ _Cmb_T_clim = value;} 
		}
		/// <summary>
		/// Facade and environment orientations are kept per direction, four each. Setting a picture
		/// does not require or set its orientation, and the reverse is also true.
		/// </summary>
		public string Cmb_facade_orientation_NO 
		{ 
			get{ return( _Cmb_facade_orientation_NO  );}
			set{ _Cmb_facade_orientation_NO = value;} 
		}
		public string Cmb_facade_orientation_NE 
		{ 
			get{ return( _Cmb_facade_orientation_NE  );}
			set{ _Cmb_facade_orientation_NE = value;} 
		}
		public string Cmb_facade_orientation_SE 
		{ 
			get{ return( _Cmb_facade_orientation_SE  );}
			set{ _Cmb_facade_orientation_SE = value;} 
		}
		public string Cmb_facade_orientation_SO 
		{ 
			get{ return( _Cmb_facade_orientation_SO  );}
			set{ _Cmb_facade_orientation_SO = value;} 
		}
		public string Cmb_env_orientation_NO 
		{ 
			get{ return( _Cmb_env_orientation_NO  );}
			set{ _Cmb_env_orientation_NO = value;} 
		}
		public string Cmb_env_orientation_NE 
		{ 
			get{ return( _Cmb_env_orientation_NE  );}
			set{ _Cmb_env_orientation_NE = value;} 
		}
		public string Cmb_env_orientation_SE 
		{ 
			get{ return( _Cmb_env_orientation_SE  );}
			set{ _Cmb_env_orientation_SE = value;} 
		}
		public string Cmb_env_orientation_SO 
		{ 
			get{ return( _Cmb_env_orientation_SO  );}
			set{ _Cmb_env_orientation_SO = value;} 
		}
		/// <summary>
		/// The ventilation description and XML are independent. Changing the XML leaves the
		/// description untouched.
		/// </summary>
		public string ventillation_Descriptions_fiche_technique 
		{ 
			get{ return( _ventillation_Descriptions_fiche_technique  );}
			set{ _ventillation_Descriptions_fiche_technique = value;} 
		}
		public string ventillation_XML 
		{ 
			get{ return( _ventillation_XML  );}
			set{ _ventillation_XML = value;} 
		}
		/// <summary>
		/// The version text is stored as given and never compared with anything in this class.
		/// </summary>
		public string Version_logiciel 
		{ 
			get{ return( _Version_logiciel  );}
			set{ _Version_logiciel = value;} 
		}
		/// <summary>
		/// This is a string, not a bool, so a blank-record marker's meaning depends on the
		/// convention used by whoever writes it.
		/// </summary>
		public string dpe_vierge 
		{ 
			get{ return( _dpe_vierge  );}
			set{ _dpe_vierge = value;} 
		}
		public string Ville_XML 
		{ 
			get{ return( _Ville_XML  );}
			set{ _Ville_XML = value;} 
		}
		/// <summary>
		/// The saved statistics XML and its _ERE counterpart are distinct. Each must be written on
		/// its own.
		/// </summary>
		public string XML_Sauvagarde_stat 
		{ 
			get{ return( _XML_Sauvagarde_stat  );}
			set{ _XML_Sauvagarde_stat = value;} 
		}
		public string XML_Sauvagarde_stat_ERE 
		{ 
			get{ return( _XML_Sauvagarde_stat_ERE  );}
			set{ _XML_Sauvagarde_stat_ERE = value;} 
		}
		/// <summary>
		/// These Txt_ properties are separate from the Cmb_ dpe_plus properties above. Setting
		/// Cmb_Chauffage_dpe_plus does not update Txt_Cmb_Chauffage_dpe_plus, so the two can drift
		/// apart.
		/// </summary>
		public string Txt_Cmb_Chauffage_dpe_plus 
		{ 
			get{ return( _Txt_Cmb_Chauffage_dpe_plus  );}
			set{ _Txt_Cmb_Chauffage_dpe_plus = value;} 
		}
		public string Txt_Cmb_ECS_dpe_plus 
		{ 
			get{ return( _Txt_Cmb_ECS_dpe_plus  );}
			set{ _Txt_Cmb_ECS_dpe_plus = value;} 
		}
		public string Txt_Cmb_Clim_dpe_plus 
		{ 
			get{ return( _Txt_Cmb_Clim_dpe_plus  );}
			set{ _Txt_Cmb_Clim_dpe_plus = value;} 
		}
		/// <summary>
		/// The heated surface is independent of TxtSurfaceHabitable. Nothing here caps one by the
		/// other.
		/// </summary>
		public string Txt_surface_chauffee_logement 
		{ 
			get{ return( _Txt_surface_chauffee_logement  );}
			set{ _Txt_surface_chauffee_logement = value;} 
		}
		public string Chk_Logement_chauffe_non_uniforme 
		{ 
			get{ return( _Chk_Logement_chauffe_non_uniforme  );}
			set{ _Chk_Logement_chauffe_non_uniforme = value;} 
		}
		public string Chk_DPE_Mention 
		{ 
			get{ return( _Chk_DPE_Mention  );}
			set{ _Chk_DPE_Mention = value;} 
		}
		public string Txt_Numero_Affaire 
		{ 
			get{ return( _Txt_Numero_Affaire  );}
			set{ _Txt_Numero_Affaire = value;} 
		}
		/// <summary>
		/// The count is text. "0", "" and null are all distinct, and no numeric check is made.
		/// </summary>
		public string Nb_Recommandations 
		{ 
			get{ return( _Nb_Recommandations  );}
			set{ _Nb_Recommandations = value;} 
		}

		/// <summary>
		/// This static field has one value shared by every instance and any code that can see the
		/// class. It starts null, and nothing in this class assigns it.
		/// </summary>
		public static string Table_Z_DPE_General_2012;
		/// <summary>
		/// This returns null on every call and reads none of the stored values. It does not build a
		/// C_DPE_Habitation from Cmb_Type_Batiment_SelectedIndex or the other building-type
		/// strings, so any caller has to check for null before using the result.
		/// </summary>
		public C_DPE_Habitation Cmb_Type_Batiment()
		{return( null);}
		/// <summary>
		/// Like Cmb_Type_Batiment, this always returns null, ignoring Cmb_Type_Transaction_index
		/// and Cmb_Type_Transaction_nom_donnee. A caller that dereferences the result without a
		/// null check will throw a NullReferenceException.
		/// </summary>
		public C_DPE_Type_transaction Cmb_Type_transaction()
		{return( null);}
		
	}
}
