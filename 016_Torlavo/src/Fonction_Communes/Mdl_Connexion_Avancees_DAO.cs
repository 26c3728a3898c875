/*
 * Groups two static database helpers that take a file path, a password and options. As shown, the
 * first returns null whatever DataSet it is passed, and the second returns true for any arguments.
 */
using System.Data;
using System.Data.Common;
using System.IO.Compression;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes
{
	[StandardModule]
	public sealed class Mdl_Connexion_Avancees_DAO
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static DataSet Ouverture_De_Secour_Si_champs_Corrompus(string Chemin, string Base, string Pwd, string Table, string requete, DataSet ds)
		{
			return null;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool Compacter_Compresser_Repare_Database(string Chemin_Base_a_reparer, bool supprimer_ancienne_db, bool Ne_pas_envoyer_dans_la_corbeille, string _pwd, bool Is_Base_centrale)
		{
			return true;
		}
	}
}
