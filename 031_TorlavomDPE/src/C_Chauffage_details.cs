/*
 * Holds the settings of one heating entry as strings, each behind a property whose setter cleans
 * its input. When the setter gets null or empty input it stores a default for that property, and
 * any other input is stored after StringsHelper.Trim. Most text and combo values fall back to "",
 * most flags named Chk or chk fall back to "false", and a few fall back to "0", "true", "max_55"
 * or "null". No backing field is initialised, so a getter returns null until its setter has run
 * once. No setter reads or changes another property. C_Chauffage_Calcul is a separate holder of
 * three public fields for calculation state, with no logic.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using Torlavo.Controles.V4;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.mDPE
{
    /// <summary>
    /// Plain value holder with no constructor and no method that combines properties, so any
    /// consistency between related values is up to the code that fills it.
    /// </summary>
    internal class C_Chauffage_details
	{
		/// <summary>
		/// Like every backing field in this class it starts as null, and only its property setter
		/// replaces it with a non-null string.
		/// </summary>
		private string _verif_icone;

		/// <summary>
		/// The surface is kept as text, not as a number, so parsing and the decimal separator are
		/// left to whoever reads TxtSurface.
		/// </summary>
		private string _TxtSurface;

		/// <summary>
		/// The selected type is stored apart from its sibling fields (_nom_donnee, _Distribution,
		/// _Re, _Rr, _Rg, _energie), and none of them is derived from it.
		/// </summary>
		private string _Cmb_Type_Chauffage;

		private string _Cmb_Type_Chauffage_nom_donnee;

		private string _Cmb_Type_Chauffage_Distribution;

		private string _Cmb_Type_Chauffage_Re;

		private string _Cmb_Type_Chauffage_Rr;

		private string _Cmb_Type_Chauffage_Rg;

		private string _Cmb_Type_Chauffage_energie;

		private string _Cmb_Type_Chauffage_Ameliorer_lien;

		private string _Cmb_Type_Chauffage_Ameliorer_par;

		private string _Cmb_Type_Chauffage_Ameliorer_ref;

		private string _ref_installation;

		/// <summary>
		/// First of the flag fields. Flags are stored as text such as "false" rather than as bool,
		/// so a reader has to compare or parse the exact stored spelling.
		/// </summary>
		private string _Chk_systeme_independant;

		private string _Chk_systeme_autres_emetteurs;

		private string _Chk_systeme_sous_generateur;

		private string _Chk_systeme_sous_generateur_sans_ordre_de_priorite;

		private string _Chk_systeme_releve_appoint;

		private string _Chk_chauffage_elec_SDB;

		private string _chk_Chaudiere_murale;

		private string _Chk_collectif;

		private string _Chk_Comptage_individuel;

		private string _chk_aerolique;

		private string _Chk_Hors_Vol_hab;

		private string _chk_isole;

		private string _chk_isole_ds_le_volume;

		private string _chk_isole_partie_Hors_Vchauffe;

		private string _chk_T_BT;

		private string _chk_T_MT;

		private string _chk_T_HT;

		private string _Chk_solaire;

		private string _Chk_emetteur_plancher_plafond;

		private string _Chk_robthermostatique;

		private string _Cmb_Annee_emetteur;

		private string _Cmb_rendement;

		private string _Cmb_Pn;

		private string _Chk_veilleuse;

		private string _Chk_regulation;

		private string _Chk_regulation_piece_par_piece;

		private string _Cmb_Programmateur;

		/// <summary>
		/// The programmer value and id below default to "0" rather than "", so after a null or
		/// empty set they hold text that parses as zero.
		/// </summary>
		private string _Cmb_Programmateur_valeur;

		private string _Cmb_Programmateur_id;

		private string _chk_regulation_terminale;

		private string _Chk_emetteur_libele_manuel;

		private string _Txt_Cemetteur_libele;

		/// <summary>
		/// Unlike the other text fields, this one falls back to "max_55" rather than "".
		/// </summary>
		private string _Calcul_temperature;

		private string _Reco_possible;

		private string _Cmb_libelle_composant;

		private string _Check_libelle_composant;

		private string _Cmb_COP_fabricant;

		private string _Chk_Pn_manuel;

		private string _Cmb_nb_radiateurs;

		private string _Cmb_annee_installation;

		private string _annee_installation;

		private string _Chk_suface_auto;

		private string _Chk_ventillateur;

		private string _clef_code_composant;

		private string _Cmb_Reseau_de_chaleur;

		private string _Cmb_Reseau_de_chaleur_nom_donnee;

		private string _Cmb_Reseau_de_chaleur_valeur;

		/// <summary>
		/// Falls back to the literal text "null", which is different from the null reference a
		/// never-set field returns.
		/// </summary>
		private string _Resultat_Calcul;

		private string _Cmb_Abonnements_clef_code_composant;

		private string _Zones_homogenes_alimentees;

		private string _Txt_nb_appartemant;

		private string _Check_Txt_Descriptif_Manuel;

		private string _Txt_Descriptif_ADEME;

		private string _TxtSurface_Copro;

		private string _Cmb_comubustible_bois;

		private string _F_solaire;

		private string _Chk_rendement_ERE_manuel;

		private string _Cmb_Rendement_ERE_R;

		private string _Cmb_Rendement_ERE_g;

		private string _Cmb_Rendement_ERE_d;

		private string _Cmb_Rendement_ERE_e;

		/// <summary>
		/// The getter returns the stored text unchanged. For example, setting " ok " stores "ok",
		/// and setting null or "" stores "".
		/// </summary>
		public string verif_icone
		{
			get
			{
				return this._verif_icone;
			}
			set
			{
				// IsNothingOrEmpty alone decides between the default and the trimmed value, so
				// input it treats as empty never reaches Trim.
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._verif_icone = "";
				}
				else
				{
					this._verif_icone = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// For example, setting " 85 " reads back as "85". A null set reads back as "", so after
		/// any set, callers see "" rather than null.
		/// </summary>
		public string TxtSurface
		{
			get
			{
				return this._TxtSurface;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._TxtSurface = "";
				}
				else
				{
					this._TxtSurface = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "". The stored text is the trimmed input with no lookup or validation against a
		/// list of allowed values.
		/// </summary>
		public string Cmb_Type_Chauffage
		{
			get
			{
				return this._Cmb_Type_Chauffage;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Type_Chauffage = "";
				}
				else
				{
					this._Cmb_Type_Chauffage = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Stored separately from Cmb_Type_Chauffage. Setting one never updates the other, so
		/// keeping the pair consistent is up to the caller.
		/// </summary>
		public string Cmb_Type_Chauffage_nom_donnee
		{
			get
			{
				return this._Cmb_Type_Chauffage_nom_donnee;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Type_Chauffage_nom_donnee = "";
				}
				else
				{
					this._Cmb_Type_Chauffage_nom_donnee = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "". Its value is independent of the heating type property, even though both
		/// describe the same selection.
		/// </summary>
		public string Cmb_Type_Chauffage_Distribution
		{
			get
			{
				return this._Cmb_Type_Chauffage_Distribution;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Type_Chauffage_Distribution = "";
				}
				else
				{
					this._Cmb_Type_Chauffage_Distribution = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Re, Rr and Rg each default to "". A stored "" therefore cannot show whether the input
		/// was null or an empty string.
		/// </summary>
		public string Cmb_Type_Chauffage_Re
		{
			get
			{
				return this._Cmb_Type_Chauffage_Re;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Type_Chauffage_Re = "";
				}
				else
				{
					this._Cmb_Type_Chauffage_Re = StringsHelper.Trim(value);
				}
			}
		}

		public string Cmb_Type_Chauffage_Rr
		{
			get
			{
				return this._Cmb_Type_Chauffage_Rr;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Type_Chauffage_Rr = "";
				}
				else
				{
					this._Cmb_Type_Chauffage_Rr = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Any non-empty text is kept after trimming. For example, " 0,95 " is stored as "0,95",
		/// unparsed and in whatever number format the caller used.
		/// </summary>
		public string Cmb_Type_Chauffage_Rg
		{
			get
			{
				return this._Cmb_Type_Chauffage_Rg;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Type_Chauffage_Rg = "";
				}
				else
				{
					this._Cmb_Type_Chauffage_Rg = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "". The energy text is not checked against the heating type set above.
		/// </summary>
		public string Cmb_Type_Chauffage_energie
		{
			get
			{
				return this._Cmb_Type_Chauffage_energie;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Type_Chauffage_energie = "";
				}
				else
				{
					this._Cmb_Type_Chauffage_energie = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// The three Ameliorer properties default to "" and are stored independently, so one can be
		/// filled while the others stay empty.
		/// </summary>
		public string Cmb_Type_Chauffage_Ameliorer_lien
		{
			get
			{
				return this._Cmb_Type_Chauffage_Ameliorer_lien;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Type_Chauffage_Ameliorer_lien = "";
				}
				else
				{
					this._Cmb_Type_Chauffage_Ameliorer_lien = StringsHelper.Trim(value);
				}
			}
		}

		public string Cmb_Type_Chauffage_Ameliorer_par
		{
			get
			{
				return this._Cmb_Type_Chauffage_Ameliorer_par;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Type_Chauffage_Ameliorer_par = "";
				}
				else
				{
					this._Cmb_Type_Chauffage_Ameliorer_par = StringsHelper.Trim(value);
				}
			}
		}

		public string Cmb_Type_Chauffage_Ameliorer_ref
		{
			get
			{
				return this._Cmb_Type_Chauffage_Ameliorer_ref;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Type_Chauffage_Ameliorer_ref = "";
				}
				else
				{
					this._Cmb_Type_Chauffage_Ameliorer_ref = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "". The setter trims the reference but does not check it for uniqueness or
		/// format.
		/// </summary>
		public string ref_installation
		{
			get
			{
				return this._ref_installation;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._ref_installation = "";
				}
				else
				{
					this._ref_installation = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Null or empty input becomes "false". Any other text, even "0" or "non", is kept after
		/// trimming, so the flag is not limited to true and false.
		/// </summary>
		public string Chk_systeme_independant
		{
			get
			{
				return this._Chk_systeme_independant;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Chk_systeme_independant = "false";
				}
				else
				{
					this._Chk_systeme_independant = StringsHelper.Trim(value);
				}
			}
		}

		public string Chk_systeme_autres_emetteurs
		{
			get
			{
				return this._Chk_systeme_autres_emetteurs;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Chk_systeme_autres_emetteurs = "false";
				}
				else
				{
					this._Chk_systeme_autres_emetteurs = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Stored independently of Chk_systeme_sous_generateur_sans_ordre_de_priorite. Both can
		/// hold "true" at the same time.
		/// </summary>
		public string Chk_systeme_sous_generateur
		{
			get
			{
				return this._Chk_systeme_sous_generateur;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Chk_systeme_sous_generateur = "false";
				}
				else
				{
					this._Chk_systeme_sous_generateur = StringsHelper.Trim(value);
				}
			}
		}

		public string Chk_systeme_sous_generateur_sans_ordre_de_priorite
		{
			get
			{
				return this._Chk_systeme_sous_generateur_sans_ordre_de_priorite;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Chk_systeme_sous_generateur_sans_ordre_de_priorite = "false";
				}
				else
				{
					this._Chk_systeme_sous_generateur_sans_ordre_de_priorite = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "false", with the same text-flag behaviour as the other system flags.
		/// </summary>
		public string Chk_systeme_releve_appoint
		{
			get
			{
				return this._Chk_systeme_releve_appoint;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Chk_systeme_releve_appoint = "false";
				}
				else
				{
					this._Chk_systeme_releve_appoint = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Setting "" or null gives "false". Setting " true " gives "true".
		/// </summary>
		public string Chk_chauffage_elec_SDB
		{
			get
			{
				return this._Chk_chauffage_elec_SDB;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Chk_chauffage_elec_SDB = "false";
				}
				else
				{
					this._Chk_chauffage_elec_SDB = StringsHelper.Trim(value);
				}
			}
		}

		public string chk_Chaudiere_murale
		{
			get
			{
				return this._chk_Chaudiere_murale;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._chk_Chaudiere_murale = "false";
				}
				else
				{
					this._chk_Chaudiere_murale = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Independent of Chk_Comptage_individuel. Neither setter reads or changes the other.
		/// </summary>
		public string Chk_collectif
		{
			get
			{
				return this._Chk_collectif;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Chk_collectif = "false";
				}
				else
				{
					this._Chk_collectif = StringsHelper.Trim(value);
				}
			}
		}

		public string Chk_Comptage_individuel
		{
			get
			{
				return this._Chk_Comptage_individuel;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Chk_Comptage_individuel = "false";
				}
				else
				{
					this._Chk_Comptage_individuel = StringsHelper.Trim(value);
				}
			}
		}

		public string chk_aerolique
		{
			get
			{
				return this._chk_aerolique;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._chk_aerolique = "false";
				}
				else
				{
					this._chk_aerolique = StringsHelper.Trim(value);
				}
			}
		}

		public string Chk_Hors_Vol_hab
		{
			get
			{
				return this._Chk_Hors_Vol_hab;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Chk_Hors_Vol_hab = "false";
				}
				else
				{
					this._Chk_Hors_Vol_hab = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// chk_isole, chk_isole_ds_le_volume and chk_isole_partie_Hors_Vchauffe are separate flags,
		/// each defaulting to "false", with no rule linking them.
		/// </summary>
		public string chk_isole
		{
			get
			{
				return this._chk_isole;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._chk_isole = "false";
				}
				else
				{
					this._chk_isole = StringsHelper.Trim(value);
				}
			}
		}

		public string chk_isole_ds_le_volume
		{
			get
			{
				return this._chk_isole_ds_le_volume;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._chk_isole_ds_le_volume = "false";
				}
				else
				{
					this._chk_isole_ds_le_volume = StringsHelper.Trim(value);
				}
			}
		}

		public string chk_isole_partie_Hors_Vchauffe
		{
			get
			{
				return this._chk_isole_partie_Hors_Vchauffe;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._chk_isole_partie_Hors_Vchauffe = "false";
				}
				else
				{
					this._chk_isole_partie_Hors_Vchauffe = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// chk_T_BT, chk_T_MT and chk_T_HT are separate properties. Nothing here keeps them
		/// mutually exclusive, so more than one can read "true".
		/// </summary>
		public string chk_T_BT
		{
			get
			{
				return this._chk_T_BT;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._chk_T_BT = "false";
				}
				else
				{
					this._chk_T_BT = StringsHelper.Trim(value);
				}
			}
		}

		public string chk_T_MT
		{
			get
			{
				return this._chk_T_MT;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._chk_T_MT = "false";
				}
				else
				{
					this._chk_T_MT = StringsHelper.Trim(value);
				}
			}
		}

		public string chk_T_HT
		{
			get
			{
				return this._chk_T_HT;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._chk_T_HT = "false";
				}
				else
				{
					this._chk_T_HT = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "false". The solar flag is stored independently of F_solaire further down.
		/// </summary>
		public string Chk_solaire
		{
			get
			{
				return this._Chk_solaire;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Chk_solaire = "false";
				}
				else
				{
					this._Chk_solaire = StringsHelper.Trim(value);
				}
			}
		}

		public string Chk_emetteur_plancher_plafond
		{
			get
			{
				return this._Chk_emetteur_plancher_plafond;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Chk_emetteur_plancher_plafond = "false";
				}
				else
				{
					this._Chk_emetteur_plancher_plafond = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "false", stored as trimmed text like the other emitter flags.
		/// </summary>
		public string Chk_robthermostatique
		{
			get
			{
				return this._Chk_robthermostatique;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Chk_robthermostatique = "false";
				}
				else
				{
					this._Chk_robthermostatique = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "". The year stays as combo text and is not converted to a number.
		/// </summary>
		public string Cmb_Annee_emetteur
		{
			get
			{
				return this._Cmb_Annee_emetteur;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Annee_emetteur = "";
				}
				else
				{
					this._Cmb_Annee_emetteur = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// The efficiency is kept as the trimmed combo text. A null or empty set stores "", not a
		/// numeric zero.
		/// </summary>
		public string Cmb_rendement
		{
			get
			{
				return this._Cmb_rendement;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_rendement = "";
				}
				else
				{
					this._Cmb_rendement = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "". It is separate from Chk_Pn_manuel, which records the manual choice.
		/// </summary>
		public string Cmb_Pn
		{
			get
			{
				return this._Cmb_Pn;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Pn = "";
				}
				else
				{
					this._Cmb_Pn = StringsHelper.Trim(value);
				}
			}
		}

		public string Chk_veilleuse
		{
			get
			{
				return this._Chk_veilleuse;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Chk_veilleuse = "false";
				}
				else
				{
					this._Chk_veilleuse = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Chk_regulation and Chk_regulation_piece_par_piece are independent flags. Setting one to
		/// "false" does not clear the other.
		/// </summary>
		public string Chk_regulation
		{
			get
			{
				return this._Chk_regulation;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Chk_regulation = "false";
				}
				else
				{
					this._Chk_regulation = StringsHelper.Trim(value);
				}
			}
		}

		public string Chk_regulation_piece_par_piece
		{
			get
			{
				return this._Chk_regulation_piece_par_piece;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Chk_regulation_piece_par_piece = "false";
				}
				else
				{
					this._Chk_regulation_piece_par_piece = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// The programmer label defaults to "", while its value and id siblings default to "0".
		/// </summary>
		public string Cmb_Programmateur
		{
			get
			{
				return this._Cmb_Programmateur;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Programmateur = "";
				}
				else
				{
					this._Cmb_Programmateur = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// For example, setting null gives "0" and setting " 2 " gives "2". The value is not
		/// checked to be numeric.
		/// </summary>
		public string Cmb_Programmateur_valeur
		{
			get
			{
				return this._Cmb_Programmateur_valeur;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Programmateur_valeur = "0";
				}
				else
				{
					this._Cmb_Programmateur_valeur = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "0", like Cmb_Programmateur_valeur. The id is not derived from the label or the
		/// value.
		/// </summary>
		public string Cmb_Programmateur_id
		{
			get
			{
				return this._Cmb_Programmateur_id;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Programmateur_id = "0";
				}
				else
				{
					this._Cmb_Programmateur_id = StringsHelper.Trim(value);
				}
			}
		}

		public string chk_regulation_terminale
		{
			get
			{
				return this._chk_regulation_terminale;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._chk_regulation_terminale = "false";
				}
				else
				{
					this._chk_regulation_terminale = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "false". Txt_Cemetteur_libele is stored whether or not this flag is set.
		/// </summary>
		public string Chk_emetteur_libele_manuel
		{
			get
			{
				return this._Chk_emetteur_libele_manuel;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Chk_emetteur_libele_manuel = "false";
				}
				else
				{
					this._Chk_emetteur_libele_manuel = StringsHelper.Trim(value);
				}
			}
		}

		public string Txt_Cemetteur_libele
		{
			get
			{
				return this._Txt_Cemetteur_libele;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Txt_Cemetteur_libele = "";
				}
				else
				{
					this._Txt_Cemetteur_libele = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Setting "" yields "max_55", not "". Any other text replaces it after trimming.
		/// </summary>
		public string Calcul_temperature
		{
			get
			{
				return this._Calcul_temperature;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Calcul_temperature = "max_55";
				}
				else
				{
					this._Calcul_temperature = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Falls back to "true", so a null or empty set turns this flag on rather than off.
		/// </summary>
		public string Reco_possible
		{
			get
			{
				return this._Reco_possible;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Reco_possible = "true";
				}
				else
				{
					this._Reco_possible = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "". It is stored separately from Check_libelle_composant and
		/// clef_code_composant.
		/// </summary>
		public string Cmb_libelle_composant
		{
			get
			{
				return this._Cmb_libelle_composant;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_libelle_composant = "";
				}
				else
				{
					this._Cmb_libelle_composant = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Despite the Check prefix, this property falls back to "" rather than "false".
		/// </summary>
		public string Check_libelle_composant
		{
			get
			{
				return this._Check_libelle_composant;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Check_libelle_composant = "";
				}
				else
				{
					this._Check_libelle_composant = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "". The manufacturer value stays as trimmed text.
		/// </summary>
		public string Cmb_COP_fabricant
		{
			get
			{
				return this._Cmb_COP_fabricant;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_COP_fabricant = "";
				}
				else
				{
					this._Cmb_COP_fabricant = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Falls back to "", unlike most flags. A reader of this flag can see "", the trimmed
		/// stored text, or null if it was never set.
		/// </summary>
		public string Chk_Pn_manuel
		{
			get
			{
				return this._Chk_Pn_manuel;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Chk_Pn_manuel = "";
				}
				else
				{
					this._Chk_Pn_manuel = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "". The count is kept as text.
		/// </summary>
		public string Cmb_nb_radiateurs
		{
			get
			{
				return this._Cmb_nb_radiateurs;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_nb_radiateurs = "";
				}
				else
				{
					this._Cmb_nb_radiateurs = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Stored separately from annee_installation. Setting one leaves the other unchanged.
		/// </summary>
		public string Cmb_annee_installation
		{
			get
			{
				return this._Cmb_annee_installation;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_annee_installation = "";
				}
				else
				{
					this._Cmb_annee_installation = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "". The setter does not copy its value from Cmb_annee_installation.
		/// </summary>
		public string annee_installation
		{
			get
			{
				return this._annee_installation;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._annee_installation = "";
				}
				else
				{
					this._annee_installation = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Falls back to "true", like Reco_possible. For example, setting "" turns the flag on.
		/// </summary>
		public string Chk_suface_auto
		{
			get
			{
				return this._Chk_suface_auto;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Chk_suface_auto = "true";
				}
				else
				{
					this._Chk_suface_auto = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Falls back to "", not "false", so the unset and explicitly empty cases read the same.
		/// </summary>
		public string Chk_ventillateur
		{
			get
			{
				return this._Chk_ventillateur;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Chk_ventillateur = "";
				}
				else
				{
					this._Chk_ventillateur = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "". The key is trimmed, so lookups with this value never see surrounding spaces.
		/// </summary>
		public string clef_code_composant
		{
			get
			{
				return this._clef_code_composant;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._clef_code_composant = "";
				}
				else
				{
					this._clef_code_composant = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// The three Reseau_de_chaleur properties each default to "" and are set separately, in the
		/// same way as the heating type group.
		/// </summary>
		public string Cmb_Reseau_de_chaleur
		{
			get
			{
				return this._Cmb_Reseau_de_chaleur;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Reseau_de_chaleur = "";
				}
				else
				{
					this._Cmb_Reseau_de_chaleur = StringsHelper.Trim(value);
				}
			}
		}

		public string Cmb_Reseau_de_chaleur_nom_donnee
		{
			get
			{
				return this._Cmb_Reseau_de_chaleur_nom_donnee;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Reseau_de_chaleur_nom_donnee = "";
				}
				else
				{
					this._Cmb_Reseau_de_chaleur_nom_donnee = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Setting " 0,12 " stores "0,12" as text. A null set stores "".
		/// </summary>
		public string Cmb_Reseau_de_chaleur_valeur
		{
			get
			{
				return this._Cmb_Reseau_de_chaleur_valeur;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Reseau_de_chaleur_valeur = "";
				}
				else
				{
					this._Cmb_Reseau_de_chaleur_valeur = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// A null or empty set stores the four-letter text "null". After that, a null test on the
		/// getter is false, and only a never-set instance returns a real null.
		/// </summary>
		public string Resultat_Calcul
		{
			get
			{
				return this._Resultat_Calcul;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Resultat_Calcul = "null";
				}
				else
				{
					this._Resultat_Calcul = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "". It is independent of clef_code_composant.
		/// </summary>
		public string Cmb_Abonnements_clef_code_composant
		{
			get
			{
				return this._Cmb_Abonnements_clef_code_composant;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Abonnements_clef_code_composant = "";
				}
				else
				{
					this._Cmb_Abonnements_clef_code_composant = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "". The list of zones is kept as one string, in whatever format the caller
		/// supplies.
		/// </summary>
		public string Zones_homogenes_alimentees
		{
			get
			{
				return this._Zones_homogenes_alimentees;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Zones_homogenes_alimentees = "";
				}
				else
				{
					this._Zones_homogenes_alimentees = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "". The apartment count stays as text and is not parsed.
		/// </summary>
		public string Txt_nb_appartemant
		{
			get
			{
				return this._Txt_nb_appartemant;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Txt_nb_appartemant = "";
				}
				else
				{
					this._Txt_nb_appartemant = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "false". Txt_Descriptif_ADEME is stored whether or not this flag is set.
		/// </summary>
		public string Check_Txt_Descriptif_Manuel
		{
			get
			{
				return this._Check_Txt_Descriptif_Manuel;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Check_Txt_Descriptif_Manuel = "false";
				}
				else
				{
					this._Check_Txt_Descriptif_Manuel = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "". The description is only trimmed and is not checked against any limit.
		/// </summary>
		public string Txt_Descriptif_ADEME
		{
			get
			{
				return this._Txt_Descriptif_ADEME;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Txt_Descriptif_ADEME = "";
				}
				else
				{
					this._Txt_Descriptif_ADEME = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Separate from TxtSurface. Both default to "" and neither is computed from the other.
		/// </summary>
		public string TxtSurface_Copro
		{
			get
			{
				return this._TxtSurface_Copro;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._TxtSurface_Copro = "";
				}
				else
				{
					this._TxtSurface_Copro = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "". It is stored whatever heating type is set.
		/// </summary>
		public string Cmb_comubustible_bois
		{
			get
			{
				return this._Cmb_comubustible_bois;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_comubustible_bois = "";
				}
				else
				{
					this._Cmb_comubustible_bois = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "". The solar fraction stays as text and is not tied to Chk_solaire.
		/// </summary>
		public string F_solaire
		{
			get
			{
				return this._F_solaire;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._F_solaire = "";
				}
				else
				{
					this._F_solaire = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Default "false". The four ERE efficiency values below are stored whether or not this
		/// flag is set.
		/// </summary>
		public string Chk_rendement_ERE_manuel
		{
			get
			{
				return this._Chk_rendement_ERE_manuel;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Chk_rendement_ERE_manuel = "false";
				}
				else
				{
					this._Chk_rendement_ERE_manuel = StringsHelper.Trim(value);
				}
			}
		}

		/// <summary>
		/// Cmb_Rendement_ERE_R, _g, _d and _e each default to "" and are trimmed independently.
		/// None of them is computed from the others.
		/// </summary>
		public string Cmb_Rendement_ERE_R
		{
			get
			{
				return this._Cmb_Rendement_ERE_R;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Rendement_ERE_R = "";
				}
				else
				{
					this._Cmb_Rendement_ERE_R = StringsHelper.Trim(value);
				}
			}
		}

		public string Cmb_Rendement_ERE_g
		{
			get
			{
				return this._Cmb_Rendement_ERE_g;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Rendement_ERE_g = "";
				}
				else
				{
					this._Cmb_Rendement_ERE_g = StringsHelper.Trim(value);
				}
			}
		}

		public string Cmb_Rendement_ERE_d
		{
			get
			{
				return this._Cmb_Rendement_ERE_d;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Rendement_ERE_d = "";
				}
				else
				{
					this._Cmb_Rendement_ERE_d = StringsHelper.Trim(value);
				}
			}
		}

		public string Cmb_Rendement_ERE_e
		{
			get
			{
				return this._Cmb_Rendement_ERE_e;
			}
			set
			{
				if (GlobalVariables.SharedExtensions.IsNothingOrEmpty(value))
				{
					this._Cmb_Rendement_ERE_e = "";
				}
				else
				{
					this._Cmb_Rendement_ERE_e = StringsHelper.Trim(value);
				}
			}
		}
	}

	/// <summary>
	/// Groups calculation state as public fields with no accessors, so assignments are stored
	/// exactly as given, without the trimming or defaults used above.
	/// </summary>
	internal class C_Chauffage_Calcul
	{
		/// <summary>
		/// Starts false until a caller sets it.
		/// </summary>
		public bool Calcul_en_cours;

		/// <summary>
		/// Starts as null, and nothing in this class fills it.
		/// </summary>
		public string Valeur_de_codage_a_sauvegarder_xml;

		/// <summary>
		/// Holds a C_Chauffage_Calcul_Resultat reference, which is null until assigned.
		/// </summary>
		public C_Chauffage_Calcul_Resultat Resultat;
	}

}
