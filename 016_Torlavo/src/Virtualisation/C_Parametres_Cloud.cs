/*
 * Holds translated string settings and overwrites them from the XML text returned by
 * GetParametres_cloud_From_Web, at most once per configurable interval unless the load is forced.
 * Each private field starts as a translated label. Charger_config_fenetre passes each field by ref
 * to Import_XML_traitement_Update_isoler_correctif_si_present, which replaces the value only when
 * its tag is found. The public properties expose those same fields, so values read after a load
 * reflect the imported tags. Charger_config_fenetre_derniere_validation is the shared timestamp
 * behind the throttle, and initialiser_les_champs_defauts restores the fields and that timestamp
 * together.
 */
using Torlavo.Virtualisation.My;
using System;
using System.Data.Odbc;
using System.Linq;
using System.Windows.Forms;
using System.Drawing.Imaging;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
/// <summary>
/// Classe de gestion des paramètres Cloud.
/// </summary>
public class C_Parametres_Cloud
{
	//*************************** VARIABLES ****************************//
	public Form Variable_pour_blocage_synchro;
	//******************************** VALEURS PAR DEFAUT ****************************//
	// Libellés utilisés sur la fenêtre
	private string _Chk_Actver_ParametrageDifferent_Poste = Variables.traduction.Traduction_Chaine("Cloud_Chk_Actver_ParametrageDifferent_Poste");
	/// <summary>
	/// The translation key for this default ends in _Matrice, while the XML tag later read into the
	/// field is plain Chk_Syncro_Dossiers_UPL; the two names are independent.
	/// </summary>
	private string _Chk_Syncro_Dossiers_UPL = Variables.traduction.Traduction_Chaine("Cloud_Chk_Syncro_Dossiers_UPL_Matrice");
	private string _Chk_Syncro_Dossiers_Down = Variables.traduction.Traduction_Chaine("Cloud_Chk_Syncro_Dossiers_Down");
	private string _Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers = Variables.traduction.Traduction_Chaine("Cloud_Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers");
	/// <summary>
	/// This is the only field without a translated default, so it stays empty until an imported tag
	/// supplies a value.
	/// </summary>
	private string _Mot_de_Passe_Admin = "";
	private string _Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste = Variables.traduction.Traduction_Chaine("Cloud_Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste");
	private string _Lbl_dates_recup_dossiers = Variables.traduction.Traduction_Chaine("Lbl_dates_recup_dossiers");
	private string _Lbl_dates_upload_dossiers = Variables.traduction.Traduction_Chaine("Lbl_dates_upload_dossiers");
	private string _Chk_Actualiser_l_etat_de_synchronisation = Variables.traduction.Traduction_Chaine("Cloud_Chk_Actualiser_l_etat_de_synchronisation_max_2_fois_par_heure");
	/// <summary>
	/// Every occurrence of nn in the translated text becomes 10 before any import; an imported tag
	/// replaces the whole string, including that substitution.
	/// </summary>
	private string _Lbl_dates_recup_dossiers_max_x_jours = Variables.traduction.Traduction_Chaine("Lbl_dates_recup_dossiers_max_x_jours").Replace("nn", "10");
	/// <summary>
	/// OLE Automation date (days as a double) of the last fetch; 0 means no fetch yet and makes
	/// Charger_config_fenetre ignore the interval.
	/// </summary>
	public double Charger_config_fenetre_derniere_validation = 0;
	//******************************** CONSTRUCTEUR ****************************//
	public C_Parametres_Cloud()
	{

	}
	//******************************** INITIALISATION ****************************//
	/// <summary>
	/// Réinitialisation des champs liés à la synchro afin de forcer la réaffichage.
	/// </summary>
	private void initialiser_les_champs_defauts()
	{
		// Repeats the field initialisers one by one, so any default added above must be added here
		// too to keep a reset equal to a new instance.
		_Chk_Actver_ParametrageDifferent_Poste = Variables.traduction.Traduction_Chaine("Cloud_Chk_Actver_ParametrageDifferent_Poste");
		_Chk_Syncro_Dossiers_UPL = Variables.traduction.Traduction_Chaine("Cloud_Chk_Syncro_Dossiers_UPL_Matrice");
		_Chk_Syncro_Dossiers_Down = Variables.traduction.Traduction_Chaine("Cloud_Chk_Syncro_Dossiers_Down");
		_Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers = Variables.traduction.Traduction_Chaine("Cloud_Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers");
		_Mot_de_Passe_Admin = "";
		_Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste = Variables.traduction.Traduction_Chaine("Cloud_Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste");
		_Lbl_dates_recup_dossiers = Variables.traduction.Traduction_Chaine("Lbl_dates_recup_dossiers");
		_Lbl_dates_upload_dossiers = Variables.traduction.Traduction_Chaine("Lbl_dates_upload_dossiers");
		_Chk_Actualiser_l_etat_de_synchronisation = Variables.traduction.Traduction_Chaine("Cloud_Chk_Actualiser_l_etat_de_synchronisation_max_2_fois_par_heure");
		_Lbl_dates_recup_dossiers_max_x_jours = Variables.traduction.Traduction_Chaine("Lbl_dates_recup_dossiers_max_x_jours").Replace("nn", "10");
		// Resetting to 0 lets the next Charger_config_fenetre fetch again even when ForceDownload
		// is false.
		Charger_config_fenetre_derniere_validation = 0;
	}
	//******************************** Propriétés RECUPERATION PARAM CLOUD - DEMARAGE LOGICIEL ****************************//
	/// <summary>
	/// Propriété du paramètre.
	/// </summary>
	public string Chk_Actver_ParametrageDifferent_Poste
	{
		// The getters and setters below return and store the same fields that
		// Charger_config_fenetre fills by ref, with no conversion.
		get
		{
			return _Chk_Actver_ParametrageDifferent_Poste;
		}

		set
		{
			_Chk_Actver_ParametrageDifferent_Poste = value;
		}
	}
	/// <summary>
	/// Propriété du paramètre.
	/// </summary>
	public string Chk_Syncro_Dossiers_UPL
	{
		get
		{
			return _Chk_Syncro_Dossiers_UPL;
		}

		set
		{
			_Chk_Syncro_Dossiers_UPL = value;
		}
	}
	/// <summary>
	/// Propriété du paramètre.
	/// </summary>
	public string Chk_Syncro_Dossiers_Down
	{
		get
		{
			return _Chk_Syncro_Dossiers_Down;
		}

		set
		{
			_Chk_Syncro_Dossiers_Down = value;
		}
	}
	/// <summary>
	/// Propriété du paramètre.
	/// </summary>
	public string Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers
	{
		get
		{
			return _Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers;
		}

		set
		{
			_Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers = value;
		}
	}
	/// <summary>
	/// Propriété du paramètre.
	/// </summary>
	public string Mot_de_Passe_Admin
	{
		get
		{
			return _Mot_de_Passe_Admin;
		}

		set
		{
			_Mot_de_Passe_Admin = value;
		}
	}
	/// <summary>
	/// Propriété du paramètre.
	/// </summary>
	public string Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste
	{
		get
		{
			return _Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste;
		}

		set
		{
			_Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste = value;
		}
	}
	/// <summary>
	/// Propriété du paramètre.
	/// </summary>
	public string Lbl_dates_recup_dossiers
	{
		get
		{
			return _Lbl_dates_recup_dossiers;
		}

		set
		{
			_Lbl_dates_recup_dossiers = value;
		}
	}
	/// <summary>
	/// Propriété du paramètre.
	/// </summary>
	public string Lbl_dates_upload_dossiers
	{
		get
		{
			return _Lbl_dates_upload_dossiers;
		}

		set
		{
			_Lbl_dates_upload_dossiers = value;
		}
	}
	/// <summary>
	/// Propriété du paramètre.
	/// </summary>
	public string Chk_Actualiser_l_etat_de_synchronisation
	{
		get
		{
			return _Chk_Actualiser_l_etat_de_synchronisation;
		}

		set
		{
			_Chk_Actualiser_l_etat_de_synchronisation = value;
		}
	}
	/// <summary>
	/// Propriété du paramètre.
	/// </summary>
	public string Lbl_dates_recup_dossiers_max_x_jours
	{
		get
		{
			return _Lbl_dates_recup_dossiers_max_x_jours;
		}

		set
		{
			_Lbl_dates_recup_dossiers_max_x_jours = value;
		}
	}
	//******************************** CHARGEMENT CONFIG CLOUD WEB ****************************//
	/// <summary>
	/// Chargement de la configuration de la fenêtre depuis le fichier.
	/// </summary>
	public void Charger_config_fenetre(bool ForceDownload)
	{
		try
		{
			Logger4.Log("C_Parametres_Cloud.vb", "Charger_config_fenetre : BEG >> ", "PERSO", "");
			// The threshold in seconds comes from the Tempo section of the local INI file, with
			// "3600" passed as the default text before the integer conversion.
			int Duree_en_sec_Pour_download_de_la_config_parametre_cloud_si_cela_fait_plus_que_x_sec = Functions.MyGetINIFile_String(Variables.CheminDossierLocal, Variables.Fichier_Ini_Local, "Tempo", "Duree_en_sec_Pour_download_de_la_config_parametre_cloud_si_cela_fait_plus_que_x_sec", "3600").MyAsInteger();

			// The OA date difference is in days, so multiplying by 24*60*60 gives seconds.
			// Example: a last fetch 0.02 days ago gives 1728 s, which is below 3600, so the method
			// returns without touching any field.
			if (ForceDownload == false && Charger_config_fenetre_derniere_validation != 0 && (DateAndTime.Now.ToOADate() - Charger_config_fenetre_derniere_validation) * 24 * 60 * 60 < Duree_en_sec_Pour_download_de_la_config_parametre_cloud_si_cela_fait_plus_que_x_sec)
			{
				return;
			}


			string _xml_config = GetParametres_cloud_From_Web();
			// Stamped right after the fetch and before its result is checked, so a null or empty
			// reply still starts a new waiting period; an exception in the fetch skips this line
			// and keeps the old timestamp.
			Charger_config_fenetre_derniere_validation = DateAndTime.Now.ToOADate();

			// Null or empty text leaves every field with its current value.
			if (_xml_config is null == true || string.IsNullOrEmpty(_xml_config) == true)
			{
			}
			else
			{
				char caract_car_0 = Convert.ToChar(0);
				char caract_car_1 = Convert.ToChar(1);
				char caract_car_2 = Convert.ToChar(2);
				// The negated condition is true when the text contains at least one of the
				// characters 0, 1 or 2.
				if (!(_xml_config.Contains(caract_car_0) == false && _xml_config.Contains(caract_car_1) == false && _xml_config.Contains(caract_car_2) == false))
				{
					// The mapping runs in two passes through temporary ÿ, Ğ and ø, so character 0
					// ends as Ĕ, character 1 as character 5, and character 2 as Ō.
					_xml_config = _xml_config.Replace(caract_car_0.ToString(), "ÿ").Replace(caract_car_1.ToString(), "Ğ").Replace(caract_car_2.ToString(), "ø");
					_xml_config = _xml_config.Replace("ÿ", "Ĕ").Replace("Ğ", Convert.ToChar(5).ToString()).Replace("ø", "Ō");
				}

				// Importation des paramètres récupérés en ligne.
				// Dans les propriétés mais sans toucher les paramètres globaux (mode concurrent : les paramètres globaux ne changent pas).
				Import_XML_traitement_Update_isoler_correctif_si_present(ref _Chk_Actver_ParametrageDifferent_Poste, _xml_config, "Chk_Actver_ParametrageDifferent_Poste");

				// Each call uses the tag named like its field without the leading underscore; a
				// missing tag keeps the current value, which is either the default or an earlier
				// import.
				Import_XML_traitement_Update_isoler_correctif_si_present(ref _Chk_Syncro_Dossiers_UPL, _xml_config, "Chk_Syncro_Dossiers_UPL");
				Import_XML_traitement_Update_isoler_correctif_si_present(ref _Chk_Syncro_Dossiers_Down, _xml_config, "Chk_Syncro_Dossiers_Down");
				Import_XML_traitement_Update_isoler_correctif_si_present(ref _Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers, _xml_config, "Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers");
				Import_XML_traitement_Update_isoler_correctif_si_present(ref _Mot_de_Passe_Admin, _xml_config, "Mot_de_Passe_Admin");
				Import_XML_traitement_Update_isoler_correctif_si_present(ref _Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste, _xml_config, "Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste");
				Import_XML_traitement_Update_isoler_correctif_si_present(ref _Lbl_dates_recup_dossiers, _xml_config, "Lbl_dates_recup_dossiers");
				Import_XML_traitement_Update_isoler_correctif_si_present(ref _Lbl_dates_upload_dossiers, _xml_config, "Lbl_dates_upload_dossiers");
				Import_XML_traitement_Update_isoler_correctif_si_present(ref _Chk_Actualiser_l_etat_de_synchronisation, _xml_config, "Chk_Actualiser_l_etat_de_synchronisation");
				Import_XML_traitement_Update_isoler_correctif_si_present(ref _Lbl_dates_recup_dossiers_max_x_jours, _xml_config, "Lbl_dates_recup_dossiers_max_x_jours");
			}

			Logger4.Log("C_Parametres_Cloud.vb", "Charger_config_fenetre : END >> ", "PERSO", "");
		}
		catch (Exception ex)
		{
			// Any exception, whether from the INI read, the fetch or an XPath lookup, is logged
			// under ERRORS and swallowed; fields assigned before the failure keep their new
			// values.
			Logger4.Log("C_Parametres_Cloud.vb", "Charger_config_fenetre : END ERROR >> ", "ERRORS", ex.Message.ToString());
		}
	}

	private string GetParametres_cloud_From_Web()
	{
		return null;
	}

	internal string SetParametres_cloud_From_Web(string POST_CONFIG)
	{
		return null;
	}
	//******************************** FONCTIONS REQUETES XML ****************************//
	/// <summary>
	///  Récupérer le paramètre demandé 
	/// et effectuer les opérations de correction si le paramètre existe.
	/// </summary>
	public void Import_XML_traitement_Update_isoler_correctif_si_present(ref string Varriable_parametre, string _xml_config, string Nom_Balise)
	{
		// récupère le paramètre
		var parametre = Functions.Q_Donne_xml_XPath("//", _xml_config, Nom_Balise);

		//si le paramètre recu n'est pas 'Error', alors le paramètre existe dans le fichier récupéré en ligne
		if (parametre != "Error")
		{
			// The comparison is exact, so a tag whose content is the word Error is treated like a
			// missing tag, and the ref argument comes back unchanged.
			Varriable_parametre = parametre;
		}
	}
	//******************************** FONCTIONS SAUVEGARDE PARAMETRE ****************************//
	public string Sauver_config_fenetre()
	{



		return null;
	}
}
}
