/*
 * Holds field-inspection helpers: checks on unmeasured or positive values, text conversions for
 * condition and damage types, rounding, a random-range helper and a parasite-type classifier.
 * Every bool method returns true, every string method returns null, numeric ones return zero, and
 * the classifier returns the enum default, independent of input.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
	[StandardModule]
	public sealed class Mdl_Terrain_Fonctions
	{
		/// <summary>
		/// Values are explicit 0 to 3, so these numbers can be stored and cast back; 0, Parasite,
		/// is also default(C_Type_Parasite).
		/// </summary>
		public enum C_Type_Parasite
		{
			Parasite = 0,
			Termites = 1,
			Champignon = 2,
			InfoSup = 3
		}

		/// <summary>
		/// Returns true even when Desactiver_fonction is true; the flag does not switch the result.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool CREP_Revetement_champs_non_mesure(string champs_a_verifier, bool Desactiver_fonction)
		{
			return true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool CREP_Substrat_champs_non_mesure(string champs_a_verifier, bool Desactiver_fonction)
		{
			return true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool CREP_Substrat_revetement_recent_champs_non_mesure(string champs_a_verifier, bool Desactiver_fonction)
		{
			return true;
		}

		/// <summary>
		/// Returns null for any input, so callers concatenating or comparing the result get null
		/// rather than an empty string.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string CREP_Traitement_Conversion_Etat_de_conservation(string _EtatDeConservation)
		{
			return null;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string CREP_Traitement_Conversion_Etat_de_conservation_via_Nature_de_degradation(string _NatureDegradation)
		{
			return null;
		}

		/// <summary>
		/// Allows creation for any type text, letter list, room list and location; the list may
		/// even be null since it is never read.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool CREP_Autoriser_creation_indice(string _CtM4_X_CmbTypetxt, string liste_lettres, List<C_General_Desciption_Pieces> Liste_General_Desciption_Pieces_temp_M4, string Localisation)
		{
			return true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void CREP_Verification_Nature_defaut()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool CREP_Verification_mesure_positive(string _Mesure)
		{
			return true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string CREP_Traitement_Conversion_Nature_de_degradation(string _EtatDeConservation, string _NatureDegradation)
		{
			return null;
		}

		/// <summary>
		/// Returns true for any pair, e.g. measure 0.2 with threshold 1.0, so no value is ever
		/// classed as below threshold.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool CREP_Is_Positif(double _Mesure, double _seuil)
		{
			return true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string CREP_Traitement_Mesure(string _Mesures)
		{
			return null;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string CREP_Traitement_Classe(string _Mesure, string _Type_degradation)
		{
			return null;
		}

		/// <summary>
		/// Returns 0 for any bounds, even when AMini exceeds AMaxi or both are positive, e.g. (5,
		/// 10) gives 0.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static long CREP_Aleatoire(int AMini, int AMaxi)
		{
			return 0L;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Initialiser_description_bouton_tr(ref List<C_CREP_bouton_Methode5> Tableau_de_description)
		{
		}

		/// <summary>
		/// Returns default(C_Type_Parasite), which is Parasite (0), for any field text, so
		/// Termites, Champignon and InfoSup never come out.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static C_Type_Parasite Tester_Type_Parasites(string _Champ_a_tester)
		{
			return default(C_Type_Parasite);
		}

		/// <summary>
		/// Returns 0 for any results text, including null.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static int Resultat_Presence_Amiante(string _Resultats)
		{
			return 0;
		}

		/// <summary>
		/// String and double overloads both return null, so callers get the same result whichever
		/// type they pass.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string Carrez_arrondie_surface(string _valeur)
		{
			return null;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string Carrez_arrondie_surface(double _valeur)
		{
			return null;
		}
	}
}
