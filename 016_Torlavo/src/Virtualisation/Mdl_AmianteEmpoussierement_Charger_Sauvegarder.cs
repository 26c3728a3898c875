/*
 * Declares matching save and load entry points for fifteen sections of an asbestos
 * dust-measurement record, such as building, zone, room list, samples and equipment. Each method
 * takes the database path and the base name. Every body is empty, so a call reads or writes
 * nothing and no call order is imposed. The save and load sets do not list their sections in the
 * same order, and three pairs have different names, so a maintainer should match pairs by section
 * rather than by position or exact name.
 */
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using IllegalCharsInFilename;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_Projet;
using Torlavo.ModeleExcel;
using Torlavo.Structure_DPE;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
	/// <summary>
	/// Every method here is static and returns nothing, so callers get no success flag for any
	/// section.
	/// </summary>
	public class Mdl_AmianteEmpoussierement_Charger_Sauvegarder
	{
		/// <summary>
		/// NoInlining keeps the JIT from inlining each method, so every call shows up as its own
		/// frame in a stack trace.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteEmpoussierement_General(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteEmpoussierement_Batiment(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteEmpoussierement_Zone(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteEmpoussierement_ListePiece(string chemin_base_donnees, string base_de_donnee)
		{
		}

		/// <summary>
		/// In the save set, the sample-sequence section comes before the sample section. In the
		/// load set, Charger_AmianteEmpoussierement_Prlvt comes first.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteEmpoussierement_Prlvt_sequence(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteEmpoussierement_Prlvt(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteEmpoussierement_ZEH(string chemin_base_donnees, string base_de_donnee)
		{
		}

		/// <summary>
		/// Its load counterpart is named Charger_AmianteEmpoussierement_Evenement, so a search on
		/// this exact name will not find it.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteEmpoussierement_Envenement(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteEmpoussierement_Sequence(string chemin_base_donnees, string base_de_donnee)
		{
		}

		/// <summary>
		/// Its load counterpart is Charger_AmianteEmpoussierement_PrelevementIndiv, which spells
		/// the section name out in full.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteEmpoussierement_PrvltIndiv(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteEmpoussierement_Annexes(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteEmpoussierement_DocRemis(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteEmpoussierement_EcartNorme(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteEmpoussierement_Materiel(string chemin_base_donnees, string base_de_donnee)
		{
		}

		/// <summary>
		/// MEST is the last section in both sets. A new section needs a save method and a load
		/// method with the same two parameters to keep the pairs aligned.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteEmpoussierement_MEST(string chemin_base_donnees, string base_de_donnee)
		{
		}

		/// <summary>
		/// The load set starts with General, Batiment, Zone and ListePiece, in the same order as
		/// the save set. The order diverges only after that.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteEmpoussierement_General(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteEmpoussierement_Batiment(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteEmpoussierement_Zone(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteEmpoussierement_ListePiece(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteEmpoussierement_Prlvt(string chemin_base_donnees, string base_de_donnee)
		{
		}

		/// <summary>
		/// This method follows Charger_AmianteEmpoussierement_Prlvt, which reverses the save-side
		/// order of these two sections.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteEmpoussierement_Prlvt_sequence(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteEmpoussierement_ZEH(string chemin_base_donnees, string base_de_donnee)
		{
		}

		/// <summary>
		/// This name pairs with Sauvegarder_AmianteEmpoussierement_Envenement.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteEmpoussierement_Evenement(string chemin_base_donnees, string base_de_donnee)
		{
		}

		/// <summary>
		/// This name pairs with Sauvegarder_AmianteEmpoussierement_PrvltIndiv.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteEmpoussierement_PrelevementIndiv(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteEmpoussierement_Sequence(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteEmpoussierement_Annexes(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteEmpoussierement_DocRemis(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteEmpoussierement_EcartNorme(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteEmpoussierement_Materiel(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteEmpoussierement_MEST(string chemin_base_donnees, string base_de_donnee)
		{
		}
	}
}
