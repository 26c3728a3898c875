/*
 * Groups static entry points for field-folder storage: saving to XML, loading a DataSet from XML
 * or a database, undoing an admin XML change, writing class data into tables, and copying tables
 * between two sources. Every body is empty, and only the two value-returning methods produce
 * anything, a constant true and a null DataSet, whatever the arguments.
 */
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
	[StandardModule]
	public sealed class Mdl_Connexion_Bases_Terrain
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvgarder_DossierTerrain_XML(string chemin_base_de_donnee, string base_de_donnee, bool _mode_Sauvegarde_DonneesTerrain_XML, bool Uniquement_administratif)
		{
		}
		/// <summary>
		/// Returns true for any folder and base name, including null or empty ones, so a caller
		/// branching on it always takes the folder-exists path.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool Charger_DataSet_Pour_DossierTerrain_FromXML_ou_BDD_tester_si_dossier_existe(string _RepertoireBase, string _NomBase)
		{
			return true;
		}
        /// <summary>
        /// Always returns null, whether or not a column list is given. A caller that dereferences
        /// the result without a null check will throw NullReferenceException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
		public static System.Data.DataSet Charger_DataSet_Pour_DossierTerrain_FromXML_ou_BDD(string _RepertoireBase, string _NomBase, string _NomTable, List<string> listesColonnes = null)
		{
			return null;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void UndoXmlAdmin(string _RepertoireBase)
		{
		}
		/// <summary>
		/// The update, insert and erase flags, the conditions and the progress control are all
		/// accepted but unread. The ref control is never reassigned, so the caller's variable keeps
		/// its value, and Supprimer_champs_vides defaults to false.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Enregistrer_DossierTerrain_FROM_class(string _RepertoireBase, string _NomBase, string _NomTable, string _Pwd, object _Donnees_Classe, int _NbLignesDonnees_Classe, Type _Type_Classe, bool _Updade_Lignes, bool _Insert_Lignes, bool _Erase_Table, [Optional, DefaultParameterValue("")] string _Condition_Update, [Optional, DefaultParameterValue("")] string _Condition_Erase, [Optional, DefaultParameterValue("")] string _Champ_IdABannir, [Optional, DefaultParameterValue(null)] ref Control _label_avancement, bool Supprimer_champs_vides = false)
		{
		}
		/// <summary>
		/// Same parameter list as Enregistrer_DossierTerrain_FROM_class minus the empty-field flag;
		/// it also returns without doing anything.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Enregistrer_BaseAutres_FROM_class(string _RepertoireBase, string _NomBase, string _NomTable, string _Pwd, object _Donnees_Classe, int _NbLignesDonnees_Classe, Type _Type_Classe, bool _Updade_Lignes, bool _Insert_Lignes, bool _Erase_Table, [Optional, DefaultParameterValue("")] string _Condition_Update, [Optional, DefaultParameterValue("")] string _Condition_Erase, [Optional, DefaultParameterValue("")] string _Champ_IdABannir, [Optional, DefaultParameterValue(null)] ref Control _label_avancement)
		{
		}
		/// <summary>
		/// Source and destination lists are never compared or walked, and _message_erreur_vu is not
		/// assigned, so the caller's flag comes back exactly as passed.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void InterrogerBase_copier_DOSSIER_TERRAIN_XML_OU_tables_db(string Chemin_origine, string Base_origine, string Pwd_origine, List<string> Table_origine, string Chemin_destination, string Base_destination, string Pwd_destination, List<string> Table_destination, bool supprimer_table_si_non_existante_dans_source, bool supprimer_avant_copie, ref bool _message_erreur_vu)
		{
		}
	}
}
