/*
 * Loads and saves two sections of the current client dossier, a general section and a field list.
 * It passes four things to C_Base_Dossier.Charger or Sauvegarder: the dossier from
 * C_Base_Dossier.Dossier_client_courant(), the database path, the base name and a fixed section
 * key. A load and its save use the same key, so both address the same section. The two form-model
 * methods have empty bodies and leave their ref arguments as passed.
 */
using System.Collections.Generic;
using System.Security.Cryptography;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_Projet;
using Torlavo.Virtualisation;
using Torlavo.Structure_DPE;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using VIBlend.WinForms.Controls;
using VIBlend.WinForms.DataGridView;
using Label = System.Windows.Forms.Label;
using CheckBox = System.Windows.Forms.CheckBox;

namespace Torlavo.Virtualisation
{
	public class Mdl_DevInterneClient_Charger_Sauvegarder
	{
		/// <summary>
		/// Reads the part from the dossier's base; false when the base does not exist.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool Charger_DevInterneClient_General(string chemin_base_donnees, string base_de_donnees)
		{
			// The dossier is fetched on each call, so the section read belongs to whichever
			// dossier is current at that moment.
			return C_Base_Dossier.Charger(C_Base_Dossier.Dossier_client_courant(), chemin_base_donnees, base_de_donnees, "DevInterneClient_General");
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_DevInterneClient_General(string chemin_base_donnees, string base_de_donnees)
		{
			C_Base_Dossier.Sauvegarder(C_Base_Dossier.Dossier_client_courant(), chemin_base_donnees, base_de_donnees, "DevInterneClient_General");
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_DevInterneClient_Champs(string chemin_base_donnees, string base_de_donnee)
		{
			// Unlike the General load, this method drops the bool from Charger, so its caller
			// cannot tell whether the base existed.
			C_Base_Dossier.Charger(C_Base_Dossier.Dossier_client_courant(), chemin_base_donnees, base_de_donnee, "DevInterneClient_Liste_Champs");
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_DevInterneClient_Champs(string chemin_base_donnees, string base_de_donnees)
		{
			// This method uses the same key as Charger_DevInterneClient_Champs. Changing one key
			// without the other would save a section that the loader never reads.
			C_Base_Dossier.Sauvegarder(C_Base_Dossier.Dossier_client_courant(), chemin_base_donnees, base_de_donnees, "DevInterneClient_Liste_Champs");
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Formulaire_VBNetCreator_Sauvegarer_Modele_Sous(string _chemin_fichier, List<C_Composants_Formulaire_Libre> Liste_des_composants, C_Composants_Formulaire_Libre_DATA composants_DATA, bool Vider_les_champs, C_modules_Supplementaire _module_Supplementaire)
		{
		}

		/// <summary>
		/// Both ref parameters come back unchanged, and Re_importer_les_donnes is not read.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Formulaire_VBNetCreator_Charger_Modele(string _chemin_fichier, ref List<C_Composants_Formulaire_Libre> Liste_des_composants, ref C_Composants_Formulaire_Libre_DATA composants_DATA, bool Re_importer_les_donnes)
		{
		}
	}
}
