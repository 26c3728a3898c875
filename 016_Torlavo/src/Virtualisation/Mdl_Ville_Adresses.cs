using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
namespace Torlavo.Virtualisation
{
	[StandardModule]
	public sealed class Mdl_Ville_Adresses
	{
		/// <summary>
		/// Shared prefecture fields kept at module level; nothing shown here fills them, so they
		/// stay null until set elsewhere.
		/// </summary>
		internal static string Prefecture_Departement;
		internal static string Prefecture_Contact;
		internal static string Prefecture_Adresse;
		internal static string Prefecture_CP;
		internal static string Prefecture_Ville;
		internal static string Prefecture_Telephone;
		internal static string Prefecture_Mail;
		
		/// <summary>
		/// Retourner les infos du departement de la prefecture
		/// </summary>
		public static C_General_Prefecture departement_prefecture(string code_postal)
		{
			// Always returns null for any postcode, so callers must handle a missing prefecture.
			return null;
		}
		
		/// <summary>
		/// Changer le nom de la ville pour acceptation XML
		/// </summary>
		public static string Departement_nom(string code_postal, string ville_a_verifier)
		{
			// Always returns null, so callers must not rely on getting back a city name to write
			// into XML.
			return null;
		}
		
		/// <summary>
		/// Verification si les departement est la corse ou non
		/// </summary>
		public static string departement_nom_verification_corse(string temp_nom_ville)
		{
			// Always returns null whatever the city name passed in.
			return null;
		}
	}
}
