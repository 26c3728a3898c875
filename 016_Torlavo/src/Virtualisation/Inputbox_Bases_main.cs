/*
 * Defines a set of string keys, each equal to its own constant name, and two static input-box
 * entry points that take a message, a title and a default text. Both entry points return null
 * whatever they are given, so callers receive null rather than any typed or chosen text.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_Projet;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
	/// <summary>
	/// Each constant holds the same text as its name, so passing the constant or the literal gives
	/// the same key. The Commentaires value is also the default key of Message_Inputbox_Bases.
	/// </summary>
	public class C_type_InputboxBases
	{
		public const string Commentaires = "Commentaires";

		public const string DPE_commentaires = "DPE_commentaires";

		public const string DPE_commentaires_Fenetres = "DPE_commentaires_Fenetres";

		public const string DPE_commentaires_Ventilation = "DPE_commentaires_Ventilation";

		public const string DPE_commentaires_Ventilations = "DPE_commentaires_Ventilations";

		public const string DPE_commentaires_Protes = "DPE_commentaires_Protes";

		public const string DPE_commentaires_ouvrants = "DPE_commentaires_ouvrants";

		public const string DPE_commentaires_Clim = "DPE_commentaires_Clim";

		public const string DPE_commentaires_Clims = "DPE_commentaires_Clims";

		public const string DPE_commentaires_Plancher = "DPE_commentaires_Plancher";

		public const string DPE_commentaires_Planchers = "DPE_commentaires_Planchers";

		public const string DPE_commentaires_Plafond = "DPE_commentaires_Plafond";

		public const string DPE_commentaires_Plafonds = "DPE_commentaires_Plafonds";

		public const string DPE_commentaires_PT = "DPE_commentaires_PT";

		public const string DPE_commentaires_PTs = "DPE_commentaires_PTs";

		public const string DPE_commentaires_Mur = "DPE_commentaires_Mur";

		public const string DPE_commentaires_Murs = "DPE_commentaires_Murs";

		public const string DPE_commentaires_Chauffage = "DPE_commentaires_Chauffage";

		public const string DPE_commentaires_Chauffages = "DPE_commentaires_Chauffages";

		public const string DPE_commentaires_ENR = "DPE_commentaires_ENR";

		public const string DPE_commentaires_ENRs = "DPE_commentaires_ENRs";

		public const string DPE_commentaires_ECS = "DPE_commentaires_ECS";

		public const string DPE_commentaires_ECSs = "DPE_commentaires_ECSs";

		public const string Incendie_Observation = "Incendie_Observation";

		public const string Elec_Gaz_doc_Remis = "Elec_Gaz_doc_Remis";

		public const string Elec_Tbl_Non_Demontable = "Elec_Tbl_Non_Demontable";
	}
	/// <summary>
	/// The Visual Basic standard-module attribute lets VB callers use these members without the
	/// class name; C# callers still qualify them.
	/// </summary>
	[StandardModule]
	public sealed class Inputbox_Bases_main
	{
		/// <summary>
		/// Neither method of this class reads or writes this field, so it keeps the default Point
		/// (0, 0) unless other code assigns it.
		/// </summary>
		internal static Point location_Input_texte_Liste_of_String_in_DTGV;

		/// <summary>
		/// Returns null for any message, title, default text or key. The default text is empty and
		/// the key falls back to Commentaires when omitted.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string Message_Inputbox_Bases(string _Message_a_montrer, string Titre, string _message_par_dafaut = "", string _C_type_inputbox = "Commentaires")
		{
			return null;
		}

		/// <summary>
		/// Returns null for any arguments. The list passed by ref is left as given, and the cancel
		/// value defaults to the literal idem_message_defaut.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string Message_Inputbox_LongText_Via_DTGV(string _Message_a_montrer, string Titre, string _message_par_dafaut, ref List<string> _liste_choix_possibles, string _valeur_en_cas_d_annulation = "idem_message_defaut", C_Classe_MenuDeroulant _Info_Composants_BDD = null, bool Rendre_Modifiable_liste = false)
		{
			return null;
		}
	}
}
