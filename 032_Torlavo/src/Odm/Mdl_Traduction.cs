/*
 * Declares static methods that take no action: the five that take a form by reference leave it
 * unchanged, and every method that returns a string returns null, whatever its arguments. No state
 * is shared between them and no order of calls is needed.
 */
namespace Torlavo.Odm
{
    static class Mdl_Traduction
    {
        /// <summary>
        /// _Frm is a ref parameter, but the body neither reads it nor assigns it, so the caller's
        /// variable still points to the same form afterwards and none of its controls change.
        /// </summary>
        internal static void Traduction_Frm_Ordre_de_Mission(ref Frm_Ordre_de_Mission _Frm)
        {
        }

        /// <summary>
        /// Like the other form overloads, the Frm_Modif_Produits passed in comes back untouched; a
        /// null passed by ref is accepted, since nothing dereferences it.
        /// </summary>
        internal static void Traduction_Frm_Modif_Produits(ref Frm_Modif_Produits _Frm)
        {
        }

        /// <summary>
        /// The payments form gets the same handling: the caller's reference and the form's text
        /// stay as they were.
        /// </summary>
        internal static void Traduction_Frm_Modif_Paiements(ref Frm_Modif_Paiements _Frm)
        {
        }

        internal static void Traduction_Frm_Remise(ref Frm_Remise _Frm)
        {
        }

        internal static void Traduction_Frm_Gestion_Operateurs(ref Frm_Gestion_Operateurs _Frm)
        {
        }

        internal static string Traduction_Editer()
        {
            // The result is null rather than an empty string. A caller that calls a method on it,
            // such as Length or Trim, gets a NullReferenceException, while string concatenation
            // with + treats it as empty.
            return null;
        }

        /// <summary>
        /// Each parameterless Traduction_ method below returns null in the same way, so
        /// string.IsNullOrEmpty is true for every result.
        /// </summary>
        internal static string Traduction_Ajouter()
        {
            return null;
        }

        internal static string Traduction_Presence_Remise()
        {
            return null;
        }

        internal static string Traduction_Ordre_de_mission()
        {
            return null;
        }

        internal static string Traduction_Dossier()
        {
            return null;
        }

        internal static string Traduction_Attention_Autre_Utilisateur_sur_dossier()
        {
            return null;
        }

        internal static string Traduction_PrixUnitaireHorsTax()
        {
            return null;
        }

        internal static string Traduction_Entrez_prix_apres_remise()
        {
            return null;
        }

        internal static string Traduction_Aucun_Dossier_selectionne()
        {
            return null;
        }

        internal static string Traduction_Mission_non_cree_pas_de_signature()
        {
            return null;
        }

        internal static string Traduction_Signature_proprietaire()
        {
            return null;
        }

        internal static string Traduction_Pas_reponse_ville()
        {
            return null;
        }

        internal static string Traduction_Pas_modele_mail_trouve()
        {
            return null;
        }

        internal static string Traduction_Mot_de_passe_faux()
        {
            return null;
        }

        internal static string Traduction_Num_dossier_a_changer_dans_gestion_co()
        {
            return null;
        }

        internal static string Traduction_Num_dossier_existe_deja()
        {
            return null;
        }

        internal static string Traduction_Num_dossier_entrez_un_autre()
        {
            return null;
        }

        internal static string Traduction_Condition_de_paiement()
        {
            return null;
        }

        internal static string Traduction_Modele_RDV_Outlook()
        {
            return null;
        }

        internal static string Traduction_Modele_RDV_Outlook_Titre()
        {
            return null;
        }

        internal static string Traduction_Modele_RDV_Outlook_non_trouve()
        {
            return null;
        }

        internal static string Traduction_Date_commande()
        {
            return null;
        }

        internal static string Traduction_Date_edition()
        {
            return null;
        }

        internal static string Traduction_Date_visite()
        {
            return null;
        }

        internal static string Traduction_Date_rapport()
        {
            return null;
        }

        internal static string Traduction_Date_echeance()
        {
            return null;
        }

        internal static string Traduction_num_deja_present()
        {
            return null;
        }

        internal static string Traduction_num_devis_deja_present()
        {
            return null;
        }

        internal static string Traduction_num_facture_deja_present()
        {
            return null;
        }

        internal static string Traduction_Pas_de_facture_car_pas_de_dossier()
        {
            return null;
        }

        internal static string Traduction_Impossible_car_pas_de_dossier()
        {
            return null;
        }

        internal static string Traduction_Remise_globale_de()
        {
            return null;
        }

        internal static string Traduction_Cheque()
        {
            return null;
        }

        internal static string Traduction_Num_dossier_trop_grand_empeche_facture()
        {
            return null;
        }

        internal static string Traduction_Pas_Sous_Facture_Si_Pas_Facture()
        {
            return null;
        }

        internal static string Traduction_Creation_Sous_Facture()
        {
            return null;
        }

        internal static string Traduction_Pas_de_sous_facture_si_pas_dossier_initialise()
        {
            return null;
        }

        internal static string Traduction_Index_Facture_non_trouve()
        {
            return null;
        }

        internal static string Traduction_erreur_creation_sous_facture()
        {
            return null;
        }

        internal static string Traduction_Facture_commentaire()
        {
            return null;
        }

        internal static string Traduction_Facture_doit_etre_tronque()
        {
            return null;
        }

        internal static string Traduction_Facture_attention_changement()
        {
            return null;
        }

        internal static string Traduction_Recup_Info_RDV()
        {
            return null;
        }

        internal static string Traduction_Cree_RDV_CLOUD()
        {
            return null;
        }

        internal static string Traduction_Pas_info_Dispo()
        {
            return null;
        }

        internal static string Traduction_Operation_impossible_car_pas_de_dossier()
        {
            return null;
        }

        internal static string Traduction_Nouveau_Modele()
        {
            return null;
        }

        internal static string Traduction_Modifier_Modele()
        {
            return null;
        }

        internal static string Traduction_Modifier_Modele_RDV()
        {
            return null;
        }

        internal static string Traduction_Supprimer_Modele_RDV()
        {
            return null;
        }

        internal static string Traduction_Supprimer_Modele()
        {
            return null;
        }

        internal static string Traduction_Modifier_Modele_mail()
        {
            return null;
        }

        internal static string Traduction_Modifier_Modele_sms()
        {
            return null;
        }

        internal static string Traduction_Envoyer_Modele()
        {
            return null;
        }

        internal static string Traduction_ImporterBKP_Facture()
        {
            return null;
        }

        internal static string Traduction_Importer_Facture_depuis_autre_dossier()
        {
            return null;
        }

        internal static string Traduction_Changer_Modele()
        {
            return null;
        }

        internal static string Traduction_Confirmation_supression_modele()
        {
            return null;
        }

        internal static string Traduction_Envoyer_Mail()
        {
            return null;
        }

        internal static string Traduction_Envoyer_SMS()
        {
            return null;
        }

        internal static string Traduction_Relance()
        {
            return null;
        }

        internal static string Traduction_Envoyer_SMS_Relance()
        {
            return null;
        }

        internal static string Traduction_Envoyer_Mail_Relance()
        {
            return null;
        }

        internal static string Traduction_Le_dossier_pas_en_creance()
        {
            return null;
        }

        internal static string Traduction_Selectionnez_votre_modele()
        {
            return null;
        }

        internal static string Traduction_A_definir()
        {
            return null;
        }

        /// <summary>
        /// Both loi_finance_2018 methods return null, so code that compares the two results with ==
        /// finds them equal.
        /// </summary>
        internal static string Traduction_Operation_impossible_loi_finance_2018()
        {
            return null;
        }

        internal static string Traduction_Operation_non_permise_loi_finance_2018()
        {
            return null;
        }

        internal static string Traduction_Sur_place_proprietaire()
        {
            return null;
        }

        /// <summary>
        /// is_cloud is never read: true and false both give null.
        /// </summary>
        internal static string Traduction_Modif_uniqument_sur_licielweb(bool is_cloud)
        {
            return null;
        }

        /// <summary>
        /// Methods named without the underscore after Traduction follow the same rule and also
        /// return null.
        /// </summary>
        internal static string TraductionInformationFacturationV4()
        {
            return null;
        }

        internal static string TraductionValidationFacturationV4Impossible()
        {
            return null;
        }

        internal static string TraductionDemandeRappelTorlavoWebTransmise()
        {
            return null;
        }

        /// <summary>
        /// None of the six string arguments is read, Separateur included. With every field filled
        /// in, for example a name, address, postcode, city and country joined by a comma, the
        /// result is still null.
        /// </summary>
        internal static string Traduction_Adresse_Organisation(string Champ_nom, string Champ_Adresse, string Champ_CP, string Champ_Ville, string Champ_Pays, string Separateur)
        {
            return null;
        }

        internal static string Traduction_Rem()
        {
            return null;
        }

        internal static string Traduction_Veuillez_ajouter_une_ligne()
        {
            return null;
        }

        internal static string Traduction_Veuillez_selectionnez_une_ligne()
        {
            return null;
        }

        internal static string Traduction_Merci_completer_tous_champs()
        {
            return null;
        }

        internal static string Traduction_Generation_pdf_impossible_modele_introuvable()
        {
            return null;
        }
    }
}
