/*
 * Public enumerations for database connection kinds, template folder kinds, the outcome of an
 * MD5-based download check, document generation engines, product editions and a local, remote or
 * cloud choice.
 */
using System.Runtime;
using System.Security;
using System.Runtime.CompilerServices;

namespace Torlavo.Fonction_Communes
{
	public enum C_Connexion_Type_Connexions
	{
		Indefinie,
		Access,
		SQLite,
		MySQL
	}

	public enum C_Variables_programme_Repertoire_des_modeles_Type
	{
		Modeles,
		Modele_annexes,
		Modele_annexes_Attestations_PDF
	}

	public enum C_Internet_Resultat_Type
	{
		Telechargement_a_faire,
		MD5_ok_pas_de_telechargement,
		/// <summary>
		/// Pinned to -1 so the error case stays apart from the 0 and 1 of the other two members.
		/// </summary>
		Erreur_connexion_page_MD5 = -1
	}

	public enum C_Moteur_de_generation
	{
		TORLAVO_docx,
		OpenOffice,
		Word
	}

	public enum C_Mode_Version_Logiciel
	{
		V1_Version_Simple,
		V2_Version_Business,
		V3_Version_Premium,
		V9_Version_TORLAVO
	}

	public enum C_Type_Bese_a_Convertir
	{
		Local,
		Distant,
		Cloud
	}
}
