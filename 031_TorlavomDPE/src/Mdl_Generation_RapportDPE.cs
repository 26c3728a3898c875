/*
 * Static helpers take either a transaction type, a building type and two flags, or a model label,
 * template text and generation options. Both model-selection methods return null for every input,
 * the generation method returns true without reading its five arguments, and the initialisation
 * method does nothing.
 */
using Microsoft.VisualBasic;
using Microsoft.Web.WebView2.Core;

namespace Torlavo.mDPE
{
    static class Mdl_Generation_RapportDPE
    {
		public static string Selectionner_le_modele_DPE_a_utiliser(Torlavo.Virtualisation.C_DPE_Autres_Type_transaction_Valeur Type_Transaction, Torlavo.Virtualisation.C_DPE_Habitation_Valeur Type_Batiment, bool classement_par_energie, bool methode_facture)
		{
			// The result is null for every combination of the four arguments, so callers must test
			// it before using the string.
			return null;
        }
      
        public static string Modele_Impression_DPE(Torlavo.Virtualisation.C_DPE_Autres_Type_transaction_Valeur Type_Transaction, Torlavo.Virtualisation.C_DPE_Habitation_Valeur Type_Batiment, bool classement_par_energie, bool methode_facture)
		{
			return null;
        }
      
        public static bool Genere_rapport_DPE_directement(string lbl_modele_choisi, string txtmodele_DPE, bool attendre_fin_generation, bool fermer_document_apres, string _imposer_nom_fichier)
		{
			return true;
		}
		
		public static void Intitialer_les_modeles_de_rapport()
		{
        }
    }
}
