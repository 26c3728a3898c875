/*
 * Holds a set of static string values together with a companion class whose two static methods
 * return fixed results. Each string field is filled when its class is first initialised, by a call
 * with its own integer argument. The methods read none of these fields and keep no shared state.
 */
using System.Collections.Generic;




namespace Torlavo.Virtualisation
{
	/// <summary>
	/// The fields are public, static and not readonly, so any code can replace a value at run time.
	/// They are initialised in declaration order during type initialisation.
	/// </summary>
	public class C_Imports_specifiques_Logiciels
	{
		public static string OutilRegenerationDPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1392932);

		public static string ImportLogiciel = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(151038);
		public static string ImportLogicielDiagDossiers = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(150982);
		public static string ImportLogicielTORLAVOWeb = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(151242);
		public static string ImportLogicielDT = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1392976);
		public static string ImportLogicielFONDIS = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1393012);
		public static string ImportLogicielSAISAM = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1393056);
		public static string ImportLogicielANALYS = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1393100);
		public static string ImportLogicielITGA = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1393144);

		// EXCEL
		public static string ImportLogicielExcel = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1393184);
		public static string ImportLogicielExpertec = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1393226);
		public static string ImportXMLStandard = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1393274);
		public static string Excel_Standard = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1393312);


		public static string France_DIAGNOSTICS_DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1393354);
		public static string France_DIAGNOSTICS_DAPP = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1393398);

		public static string Importation_FentaLia = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1393444);
		public static string Importation_MesureEtControl = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1393486);
		public static string Importation_ANAPLOMB = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1393532);
		public static string Importation_Colombo = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1393564);
	}

	/// <summary>
	/// An instance holds no state, and both methods are static, so constructing one serves no
	/// purpose for calling them.
	/// </summary>
	public class C_Imports_specifiques_FN
	{
		// Constructeur
		public C_Imports_specifiques_FN()
		{
		}

		/// <summary>
		/// Returns null on every call, so a caller must test for null before iterating.
		/// </summary>
		public static List<string> Liste_des_Operation_Possibles()
		{
			return null;
		}

		/// <summary>
		/// Leaves all three ref arguments unchanged and returns true whatever they hold, so a
		/// caller always takes its true branch.
		/// </summary>
		public static bool Gestion_des_Operations_Possibles(ref string Mode_societe_forcee, ref string _chemin_fichier_a_sauver, ref string _non_Executable)
		{
			return true; // si true = fichier "importé"
		}
	}


}
