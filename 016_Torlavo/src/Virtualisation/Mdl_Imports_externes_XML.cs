using System.Web;
using System.Windows.Forms;
using System.Xml;
using Torlavo;
using Torlavo.Fonction_Communes;
using Torlavo.ToolTorlavoCheckUp;
using Torlavo.Virtualisation;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Newtonsoft.Json.Linq;
using XML_Ralbenex;
using Formatting = Newtonsoft.Json.Formatting;
namespace Torlavo.Virtualisation
{
	/// <summary>
	/// Imports from outside tools land in the caller's dossier objects; the ISN import receives
	/// them by ref.
	/// </summary>
	[StandardModule]
	public sealed class Mdl_Imports_externes_XML
	{
		/// <summary>
		/// vérifier si on est sur un mode adminitratif au autre contexte
		/// </summary>
		public static bool Mode_pas_adminitratif()
		{
			// Always answers true, so every caller takes the non-administrative path.
			return true;
		}
		
		
		/// <summary>
		/// Importer les donnees XML Administratif AGENDA
		/// </summary>
		public static void Importer_donnees_XML_Administratif_AGENDA_old(string chemin_XML)
		{
		}
		
		#region XML ImporT
		/// <summary>
		/// Importer les donnees XML DPE_Source
		/// </summary>
		public static void Importer_donnees_XML_Administratif_XML_DPE_Source(string chemin_XML)
		{
		}
		#endregion XML ImporT
		
		/// <summary>
		/// Importer les elements de l'import manuel du XML
		/// </summary>
		public static void Importer_donnees_XML_Administratif_ISN(string contenu_xml, ref C__Dossier _VDossier_Administratif, ref C__Dossier_Client _VDossier_Client)
		{
		}
	}
}
