/*
 * Enumerations for survey data: asbestos survey kinds, sketch image categories, DPE transaction
 * and dwelling names and values, report conclusion kinds, and the photo and plan module numbers.
 * Most carry explicit numbers, and members with the same name often have different numbers in
 * different enums, so converting one enum to another by integer cast does not keep the name.
 */
using System.Runtime;
using System.Security;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
	internal enum C_Amiante_Type_Reperage
	{
		Normal,
		Avant_travaux,
		Ctrl_Periodique,
		ZSPO
	}

	public enum C_Croquis_images_Type
	{
		Image_CREP = 1,
		Image_GAZ,
		Image_Amiante,
		Image_Autre,
		Image_ELEC,
		/// <summary>
		/// Image_ELEC implicitly takes 5, so 6 is restated; 7 is left unassigned because
		/// Image_PbEau jumps to 8 and Image_Hand follows as 9.
		/// </summary>
		Image_General = 6,
		Image_PbEau = 8,
		Image_Hand,
		/// <summary>
		/// The negative values mark special cases outside the positive image categories.
		/// </summary>
		Image_divers = -1,
		// The markers that 016's sketch list skips (no image): none, an inserted image, the list's XML file.
		Aucun = -2,
		Insere = -3,
		Type_fichier_XML_TorlaVo = -4
	}

	public enum C_DPE_Autres_Type_transaction_Nom
	{
		DPE_Vente = 1,
		DPE_Location,
		DPE_Neuf,
		DPE_Public,
		DPE,
		// The DPE's other data (016.b's C_DPE_Type_transaction names them)
		Periode_de_construction,
		Age_de_l_habitation,
		Logement_recements_construit,
		Nombre_de_logement,
		type_batiment,
		Plenum,
		Place_de_parking,
		Tyle_de_launage,
		Archi_Dou_the_exterieur,
		Archi_Dou_the_partie_commune,
		Nature_de_mur_exterieur_gauche_gauche,
		Nombre_de_cages_escalier,
		Secteur,
		Code
	}

	public enum C_DPE_Autres_Type_transaction_Valeur
	{
		DPE_Vente = 1,
		DPE_Location,
		DPE_Neuf,
		DPE_Public,
		// Their values (016.b's C_DPE_Type_transaction and M_DPE_Autres_Type_transaction)
		Avant_1948 = 6,
		De_1949_a_1974,
		De_1975_A_1977,
		De_1978_A_2000,
		_2001_a_2011,
		_2012_a_nos_jours,
		Apres_RT_2012,
		Avant_RT_2012,
		Collectif,
		Individuel,
		Prioritaire,
		Secondaire,
		Exterieur,
		Aucun,
		Public,
		Prive,
		Non_residentiel
	}

	public enum C_DPE_Habitation_Type
	{
		/// <summary>
		/// Runs from 1 to Maison at 13; Appartement is 12 here but 2 in C_DPE_Habitation_Valeur,
		/// and Bureau is 2 here but 4 there.
		/// </summary>
		Habitation = 1,
		Bureau,
		Occupation_continue,
		Autres,
		Centres_Commerciaux,
		AutresNeuf,
		Copropriété,
		// The dwelling's kind and levels (016.b's C_DPE_Habitation)
		Simplex,
		Duplex,
		Niveau1,
		Niveau2,
		Appartement,
		Maison
	}

	public enum C_DPE_Habitation_Valeur
	{
		Maison_Individuelle = 1,
		Appartement,
		Immeuble_Complet,
		Bureau,
		Occupation_continue,
		Autres,
		Centres_Commerciaux,
		Copropriété,
		// Construction periods (016.b's M_DPE_Habitation)
		Avant_1948,
		De_1949_a_1974,
		De_1975_A_1977,
		De_1978_A_2000,
		_2001_a_2011,
		_2012_a_nos_jours
	}

	internal enum C_General_Bien_conclusions_Type
	{
		/// <summary>
		/// TermitesParasites is 0 and Carrez jumps to 5, so 1 to 4 are unused; 11 and 20 are
		/// skipped too.
		/// </summary>
		TermitesParasites,
		Carrez = 5,
		Amiante,
		Termites,
		DPE,
		CREP,
		Gaz,
		ERNT = 12,
		Assainissement,
		Piscine,
		DTG,
		Radon,
		Ascenseur,
		Elec,
		Habitabilite,
		EDL = 21,
		Incendie,
		Handicape,
		Pb_eau
	}

	public enum C_Modules_TypesPhotoPlan
	{
		/// <summary>
		/// Every member is explicit; -1, 34 and 37 have no name, and the numbers differ from the
		/// conclusion kinds above, for example Amiante is 1 here and 6 there.
		/// </summary>
		_Description = -2,
		_Indefinit = 0,
		Amiante = 1,
		Termites = 2,
		Loi_Carrez = 3,
		Plomb = 4,
		PbEau = 5,
		Assainissement = 6,
		Piscine = 7,
		Gaz = 8,
		Electricité = 9,
		DTG = 10,
		DPE = 11,
		PTZ = 12,
		ERNMT = 13,
		CertifHabilitabilite = 14,
		Etat_des_lieux = 15,
		Ascenseur = 16,
		Radon = 17,
		Incendie = 18,
		Handicape = 19,
		DPN = 20,
		Infiltrométrie = 21,
		Amiante_ApTvx = 22,
		Déchets = 23,
		Plomb_ApTvx = 24,
		Amiante_Emp = 25,
		Tantieme = 26,
		Climatisation = 27,
		Ctrl_Périod_Gaz = 28,
		Risques_Pro = 29,
		Ctrl_Périod_Elec = 30,
		DPE_plus = 31,
		Ctrl_Périod_Levage = 32,
		Hotel = 33,
		Logement_Décent = 35,
		RT2012 = 36,
		MdlInterne = 38,
		HomeInspection = 39,
		HomeInspection4PT = 40,
		HomeInspectionWind = 41,
		DevSpe1 = 42,
		DevSpe2 = 43,
		DevSpe3 = 44,
		DevSpe4 = 45,
		DevSpe5 = 46,
		DevSpe6 = 47,
		DevSpe7 = 48,
		DevSpe8 = 49,
		DevSpe9 = 50,
		DevSpe10 = 51,
		DevSpe11 = 52,
		DevSpe12 = 53,
		DevSpe13 = 54,
		DevSpe14 = 55,
		DevSpe15 = 56,
		DevSpe16 = 57,
		Amiante_Hap = 58,
		Amiante_Strategie = 59,
		DevSpe17 = 60,
		DevSpe18 = 61,
		DevSpe19 = 62,
		DevSpe20 = 63,
		DevSpe21 = 64,
		DevSpe22 = 65,
		DevSpe23 = 66,
		DevSpe24 = 67,
		Mold = 68
	}
}
