/*
 * Declares report-building entry points whose bodies hold no logic: every void method returns
 * immediately, every string method returns null and every bool method returns true, whatever the
 * arguments. No method reads or writes any field, so calls may come in any order and leave no
 * shared state. A second class groups three public strings per entry, and lists of it pass from
 * the listing method to the generation methods.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualBasic;
using System.Windows.Forms;
using Microsoft.Web.WebView2.WinForms;
using GemBox.Pdf.Objects;
using GemBox.Pdf.Security;
using GemBox.Pdf.Content.Colors;
using GemBox.Pdf.Content;
using GemBox.Pdf;
using Torlavo.Data.Common_partagees;
using Torlavo.Virtualisation;
using Interop.WORD;
using Access;
using Torlavo;
using System.Diagnostics.Eventing.Reader;
using iTextSharp.text.pdf;
using iTextSharp.text;
using Newtonsoft.Json.Linq;


namespace Torlavo.lib.Impression
{
    class C_Rapport_Commun
    {
        /// <summary>
        /// Defaults to false and is not read or set by any method of this class.
        /// </summary>
        internal bool Mode_Elec_Arrete;

        internal void Rapport_Z_Data_Logiciel()
        {
        }


        /// <summary>
        /// Returns null for any _nom_modele, including null or empty, so callers that use the
        /// result must handle null.
        /// </summary>
        internal string Traitement_champs_societe(string _nom_modele)
        {
            return null;
        }

        internal string Traitement_champs_societe_Fentalia()
        {
            return null;
        }

        internal string Traitement_champs_societe_Evrenia()
        {
            return null;
        }

        internal string Traitement_champs_societe_BELNOTIX()
        {
            return null;
        }

        internal void Rapport_DTT_General_Societe(string _nom_modele)
        {
        }

        /// <summary>
        /// Returns true for any arguments and reads neither of them, so a caller testing the result
        /// always takes its success path.
        /// </summary>
        internal bool Rapport_DTT_Ajouter_les_plan(string _numero_tableau_a_tester, string _extension_image)
        {
            return true;
        }

        internal void Rapport_DTT_Supprimer_le_tableau(int numero_du_tableau, string _numero_tableau_a_tester, bool tableau_present, string type_element)
        {
        }

        internal bool Rapport_DTT_Ajouter_les_plan_avec_cartouche(string _numero_tableau_a_tester, string _extension_image)
        {
            return true;
        }

        internal void Rapport_DTT_Ajouter_les_plan_avec_cartouchePersonnalise(int i_pour_lister_plan, string _extension_image)
        {
        }

        internal string Rapport_DTT_Ajouter_les_photos_texte(int i_pour_lister_plan, C_Modules_TypesPhotoPlan _identifiant_image_1)
        {
            return null;
        }

        private bool Verif_localisation_NON_vide(string _localisation)
        {
            return true;
        }     

        /// <summary>
        /// _annee defaults to an empty string when omitted, and the result is true whatever the
        /// arguments hold.
        /// </summary>
        internal bool Rapport_DTT_Ajouter_les_photos(string _numero_tableau_a_tester, bool _supprimer_ce_tableau, bool _NP_Ajouter_photo_si_miniatures_deja_presentes, C_Modules_TypesPhotoPlan _identifiant_image_1, string _identifiant_image_2_optionnel, string _identifiant_image_3_optionnel, string _annee = "")
        {
            return true;
        }

        internal void Rapport_DTT_Ajouter_les_photos_tbl_speciaux_preparation(string _numero_tableau_a_tester, bool _supprimer_ce_tableau)
        {
        }

        /// <summary>
        /// Returns null rather than an empty list, so code that iterates the result without a null
        /// check will throw.
        /// </summary>
        internal List<Rapport_DTT_Ajouter_les_photos_tbl_speciaux_Tableau> Rapport_DTT_Ajouter_les_photos_tbl_speciaux_creation_listing(bool _NP_Ajouter_photo_si_miniatures_deja_presentes, C_Modules_TypesPhotoPlan _identifiant_image_1, string _identifiant_image_2_optionnel, string _identifiant_image_3_optionnel, string Imposer_nom_photo = "", string Imposer_texte_photo = null, string vsNumero_tableau_a_tester = "", string vsAnnee = "")
        {
            return null;
        }

        /// <summary>
        /// Returns true even when _liste_photo_simple is null, since the list is never read.
        /// </summary>
        internal bool Rapport_DTT_Ajouter_les_photos_tbl_speciaux_generation(List<Rapport_DTT_Ajouter_les_photos_tbl_speciaux_Tableau> _liste_photo_simple, string _numero_tableau_a_tester)
        {
            return true;
        }

        internal bool Rapport_DTT_Ajouter_les_photos_tbl_speciaux_generation_tr(int numero_du_tableau, List<Rapport_DTT_Ajouter_les_photos_tbl_speciaux_Tableau> _liste_photo_simple, string _numero_tableau_a_tester)
        {
            return true;
        }
    }

    /// <summary>
    /// Each instance starts with all three fields null, and nothing checks or fills them here.
    /// </summary>
    class Rapport_DTT_Ajouter_les_photos_tbl_speciaux_Tableau
    {
        public string Text_a_mettre;
        public String Photo_a_mettre;
        public string Commentaires_couleures;
    }
}
