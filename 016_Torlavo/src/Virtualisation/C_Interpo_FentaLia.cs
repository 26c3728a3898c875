/*
 * Defines the record for a contact office (department, town, name, address, postcode, phone, fax,
 * two footer lines, mail) and static lookups over such offices; as written, both the office list
 * and the office picked for a postcode and order text come back null.
 */
using System.Collections.Generic;
using System.Web;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.ToolTorlavoCheckUp;
namespace Torlavo.Virtualisation
{
	public class C_Interpo_FentaLia
	{
		/// <summary>
		/// All fields are public strings left unset, so each one stays null until a caller assigns
		/// it.
		/// </summary>
		public class C_Antennes_Fentalia
		{
			public string Departement;
			
			public string Ville_A;
			
			public string Antenne_Nom;
			
			public string Antenne_Adresse;
			
			public string Antenne_CP;
			
			public string Antenne_Ville;
			
			public string Antenne_Tel;
			
			public string Antenne_Fax;
			
			public string Antenne_pied_page_ligne_1;
			
			public string Antenne_pied_page_ligne_2;
			
			public string Antenne_Mail;
			
			public C_Antennes_Fentalia()
			{
			}
		}
		/// <summary>
		/// Static list shared by the whole class; the liste_Antennes_Fentalia getter does not read
		/// it.
		/// </summary>
		private static List<C_Interpo_FentaLia.C_Antennes_Fentalia> _liste_Antennes_Fentalia;
		
		public C_Interpo_FentaLia()
		{
		}
		
		/// <summary>
		/// Liste des antennes Fentalia
		/// </summary>
		public static List<C_Interpo_FentaLia.C_Antennes_Fentalia> liste_Antennes_Fentalia
		{
			get
			{
				// Gives null on every call, so a caller that loops over the list must check it
				// first.
				return null;
			}
		}
		
		/// <summary>
		/// Creer la table des antennes Fentalia
		/// </summary>
		private static void Creer_Structure_Fentalia()
		{
		}
		
		/// <summary>
		/// Ajouter une structure Fentalia
		/// </summary>
		private static void Ajouter_Structure_Fentalia(string Departement, string Ville_A, string Antenne_Nom, string Antenne_pied_page_ligne_1, string Antenne_pied_page_ligne_2, string Antenne_Mail, string Antenne_Adresse, string Antenne_Ville, string Antenne_Tel, string Antenne_Fax)
		{
		}
		
		/// <summary>
		/// Definir l'antenne Fentalia contacte
		/// </summary>
		public static C_Interpo_FentaLia.C_Antennes_Fentalia Definir_Antenne_FentaLia(string CP_Bien, string InfoXMLODM)
		{
			// Returns null for any postcode and text, so callers get no office and must test for
			// null before reading fields.
			return null;
		}
		
		/// <summary>
		/// Importer les icones Fentalia
		/// </summary>
		public static void Import_Icones_Fentalia()
		{
		}
	}
}
