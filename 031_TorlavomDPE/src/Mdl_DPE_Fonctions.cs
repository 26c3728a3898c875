/*
 * Declares static helpers that take DPE component, zone, subscription, tariff and improvement
 * lists, keys and WinForms controls, plus a few static fields, a struct and an enum. As shown,
 * none of the methods computes anything from its inputs. Each object-returning method returns
 * null, each bool test returns true, each int method returns 0, and each void method returns
 * without changing its arguments or any field. No method calls another and none reads the static
 * fields, so no call order is required, and the same input always gives the same constant result.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using VB = Microsoft.VisualBasic;
using M = Microsoft.VisualBasic.Conversion;
using L = Microsoft.VisualBasic.Strings;
using System.Runtime.CompilerServices;
namespace Torlavo.mDPE;
internal static class Mdl_DPE_Fonctions
{
    /// <summary>
    /// A static int that starts at 0 and is shared by every caller in the process.
    /// </summary>
    private static int nb_block_dans_dpe_affichage;
    /// <summary>
    /// This field is public and static, so any code in the assembly can read or overwrite it. It
    /// starts as null, so a caller that calls a string method on it before anything assigns it gets
    /// a NullReferenceException.
    /// </summary>
    public static string erreur_sur_le_dpe;
    /// <summary>
    /// This Bitmap and the Graphics below are IDisposable GDI+ objects held in static fields.
    /// Anything stored in them is shared by all threads and stays alive until code replaces or
    /// disposes it. Both start as null.
    /// </summary>
    private static System.Drawing.Bitmap Actualiser_liste_Zones_homogenes_surfaces_icone_image_a_inserer = null;
    private static System.Drawing.Graphics Actualiser_liste_Zones_homogenes_surfaces_icone_graphics = null;
    /// <summary>
    /// Returns true for any Txt_paroie_a_triater, including null, without reading it.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool verifier_feminin(string Txt_paroie_a_triater)
    {
        return true;
    }

    /// <summary>
    /// The four ref parameters let the method write back into the caller's variables. As written it
    /// assigns none of them, so they keep the values they were passed with, and _frm_parent is not
    /// read.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Ouverture_calculette(ref string _dt_valeur_u_composant_specifique_u, ref string _dt_valeur_u_composant_specifique_sav, ref string _dt_valeur_u_composant_specifique_libelle, ref bool _dt_valeur_u_composant_specifique_libelle_chk, System.Windows.Forms.Form _frm_parent)
    {
    }

    /// <summary>
    /// _Txt_nom_photo is passed by ref so a new name could be handed back. It is left exactly as
    /// passed, and the two description strings are not read.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Ajouter_une_photo_DPE(ref string _Txt_nom_photo, string _type_composant, string _description_composant)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Ajouter_une_photo_DPE_sans_affichage(ref string _Txt_nom_photo, string _type_composant, string _description_composant)
    {
    }

    /// <summary>
    /// The button is passed by ref, so the caller must supply a variable or field. The method
    /// neither replaces it nor changes _Txt_nom_photo.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Ajouter_une_photo_DPE_independant(ref VIBlend.WinForms.Controls.vButton _bnt_ajouter_photo, ref string _Txt_nom_photo, System.Windows.Forms.Form _framparent)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Ajouter_une_photo_tr(System.Windows.Forms.Form _framparent)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static string Rechercher_1er_photos_tr(string _nom_photo_a_rechercher)
    {
        // Returns null for any name, so callers must check for null before using the result as a
        // file name.
        return null;
    }

    /// <summary>
    /// The default false for Forcer_Ajouter_reco_dpe is compiled into each call site.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static System.Collections.Generic.List<C_DPE_Amerioration> Determiner_type_recommandation_a_afficher(bool Forcer_Ajouter_reco_dpe = false)
    {
        // Returns null rather than an empty list, so a foreach over the result throws a
        // NullReferenceException.
        return null;
    }

    /// <summary>
    /// Returns null whatever grid, column names or _texte are passed. The grid is taken by ref but
    /// not replaced.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static string Sauvegarder_charger_Calcul_surface_menuiseries(ref System.Windows.Forms.DataGridView _DTGV, string _DTGV_Calcul_composant_Porte_fenetre_name, string _DTGV_Calcul_composant_Largeur_name, string _DTGV_Calcul_composant_Hauteur_name, string _DTGV_Calcul_composant_Nombre_name, string _DTGV_Calcul_composant_Type_Element_name, string _texte)
    {
        return null;
    }

    /// <summary>
    /// Every control is taken by ref, so callers must pass variables, not properties. No control is
    /// replaced or changed.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Gestion_Calcul_surface_Libelles(string _C_Composants_DPE_Elements, ref System.Windows.Forms.ComboBox Cmb_Aide_S_Type, ref System.Windows.Forms.Label Lbl_Aide_S_L, ref System.Windows.Forms.TextBox Txt_Aide_S_L, ref System.Windows.Forms.Label Lbl_Aide_S_H, ref System.Windows.Forms.TextBox Txt_Aide_S_H)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static string Sauvegarder_charger_Calcul_surface_Paroies(ref System.Windows.Forms.DataGridView _DTGV, string _DTGV_Calcul_composant_Largeur_name, string _DTGV_Calcul_composant_Hauteur_name, string _DTGV_Calcul_composant_Nombre_name, string _DTGV_Calcul_composant_Type_Element_name, string _texte)
    {
        // Returns null for any grid and column names, as the joinery variant above does.
        return null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static string Sauvegarder_charger_Calcul_U_comosants(ref System.Windows.Forms.DataGridView _DTGV, string _texte)
    {
        // Returns null for any grid and _texte.
        return null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static string DPE_retourner_ligne_composant_libelle(List<Torlavo.Virtualisation.C_Z_Dossier_DPE_Composants> TableauBrut2, string Clef_code_Composant)
    {
        // Returns null for any list and key, even when the list is null, without throwing.
        return null;
    }

    /// <summary>
    /// Returns true for any heating name and energy, including null.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool Verifier_si_insert_poele_bois(string _Cmb_Type_Chauffage_nom_donnee, string _Cmb_Type_Chauffage_energie)
    {
        return true;
    }

    /// <summary>
    /// Returns 0 and leaves Clef_code_Composant unchanged, even though it is passed by ref. The two
    /// methods below behave the same way.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static int MAJ_Liste_C_Z_Dossier_DPE_Composants_creer_recuperer_ligne(ref string Clef_code_Composant)
    {
        return 0;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static int Recuperer_ligne_Listes_zone_homogenes(ref string Clef_code_Composant)
    {
        return 0;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static int MAJ_Liste_C_Z_Dossier_DPE_Abonnements_creer_recuperer_ligne(ref string Clef_code_Composant)
    {
        return 0;
    }

    /// <summary>
    /// Ignores uniquement_les_champs_vides, so both true and false do the same thing, which is
    /// nothing.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void DPE_initialiser_XML_avant_modif_composant(bool uniquement_les_champs_vides)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static Torlavo.Virtualisation.C_Z_Dossier_DPE_Composants DPE_retourner_ligne_composant(List<Torlavo.Virtualisation.C_Z_Dossier_DPE_Composants> TableauBrut2, string Clef_code_Composant)
    {
        // Returns null for any list and key.
        return null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static C_DPE_Zones_homogenes DPE_retourner_ligne_Zones_homogenes(string Clef_code_Composant)
    {
        // Returns null for any key, so callers must handle null.
        return null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static C_DPE_Amerioration DPE_retourner_ligne_C_DPE_Amerioration(List<C_DPE_Amerioration> TableauBrut2, string numero_reco)
    {
        return null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static C_Z_Dossier_DPE_Abonnements DPE_retourner_ligne_abonnement(string Clef_code_Composant)
    {
        return null;
    }

    /// <summary>
    /// Returns true for any list and key, even a null list.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool Tester_abonnement_individuel(List<C_Z_Dossier_DPE_Abonnements> TableauBrut2, string Clef_code_Composant)
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static Torlavo.Virtualisation.C_Z_Dossier_DPE_Composants DPE_retourner_ligne_composant_by_nom(List<Torlavo.Virtualisation.C_Z_Dossier_DPE_Composants> TableauBrut2, string Nom_Composant)
    {
        // Returns null for any name, as the key-based lookup does.
        return null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static List<Torlavo.Virtualisation.C_Z_Dossier_DPE_Composants> DPE_retourner_Tableau_Composant_reco(string Clef_groupe_composant)
    {
        // Returns null rather than a list, so callers cannot add to or enumerate the result.
        return null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static List<C_Z_Dossier_DPE_Abonnements> DPE_retourner_Tableau_Abonnements_reco(List<C_Z_Dossier_DPE_Abonnements> TableauBrut2, string Clef_groupe_composant)
    {
        return null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static List<Torlavo.Virtualisation.C_Z_DPE_Tarifs> DPE_retourner_Tableau_Tarifs_reco(List<Torlavo.Virtualisation.C_Z_DPE_Tarifs> TableauBrut2, string Clef_groupe_composant)
    {
        return null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static List<Torlavo.Virtualisation.C_Z_DPE_Amelioration> DPE_retourner_Tableau_Amelioration_reco(List<Torlavo.Virtualisation.C_Z_DPE_Amelioration> TableauBrut2, string Clef_groupe_composant)
    {
        return null;
    }

    /// <summary>
    /// Adds nothing to _TableauBrut_a_ajouter, so the caller's list keeps its count and contents.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void DPE_retourner_Tableau_Liste_reco_Composants(List<Torlavo.Virtualisation.C_Z_Dossier_DPE_Composants> _TableauBrut_a_ajouter, string Clef_groupe_composant)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void DPE_retourner_Tableau_Liste_reco_Abonnements(List<C_Z_Dossier_DPE_Abonnements> _TableauBrut_a_ajouter, string Clef_groupe_composant)
    {
    }

    /// <summary>
    /// _TableauBrut is taken by ref but neither replaced nor changed, and _TableauBrut_a_ajouter is
    /// not read.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void DPE_retourner_Tableau_Liste_reco_Details_Calcul(ref List<Torlavo.Virtualisation.C_Z_DPE_2012_Calcul_Details> _TableauBrut, List<Torlavo.Virtualisation.C_Z_DPE_2012_Calcul_Details> _TableauBrut_a_ajouter, string Clef_groupe_composant)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void DPE_retourner_Tableau_Liste_reco_Amelioration(Torlavo.Virtualisation.C_Z_DPE_Amelioration _TableauBrut_a_ajouter, string Clef_groupe_composant_a_supprimer)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void DPE_retourner_Tableau_Liste_C_Z_Dossier_DPE_Composants_filtree()
    {
    }

    /// <summary>
    /// Shows nothing for any name, object or Type, including null.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Afficher_resultat_DPE_classe(string nom_variable, object variable_donnees_class_a_lister, Type classType)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static string Afficher_resultat_DPE_classe_txt(string nom_variable, object variable_donnees_class_a_lister, Type classType)
    {
        // Returns null, not text, so concatenating it gives an empty string but calling methods on
        // it throws.
        return null;
    }

    /// <summary>
    /// Returns true whatever the data.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool Tester_presence_facture_tous_usages()
    {
        return true;
    }

    /// <summary>
    /// The default false for Vider is compiled into each call site. The method ignores Vider either
    /// way.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Afficher_resultat_DPE_Client(string variable_valeur, object resultat_valeur, bool Vider = false)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Afficher_resultat_DPE(string variable_valeur, object resultat_valeur, bool Vider = false)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Actualiser_liste_composants_DPE_Details()
    {
    }

    /// <summary>
    /// The image, error flag, verif_icone and index i are all ref but left unchanged. The image
    /// stays as the caller passed it.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Creation_icone_Pour_tableau(ref System.Drawing.Image image_a_prendre, ref bool erreur_sur_le_dpe_temp, ref string verif_icone, List<Torlavo.Virtualisation.C_Z_Dossier_DPE_Composants> TableauValeur, ref int i)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Actualiser_liste_composants_DPE(ref System.Windows.Forms.DataGridView _grid, List<Torlavo.Virtualisation.C_Z_Dossier_DPE_Composants> TableauValeur, List<C_Z_Dossier_DPE_Abonnements> TableauValeur_Abonnements)
    {
    }

    /// <summary>
    /// Reads nothing from _Resultat_Calcul and updates no field.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Actualiser_champs_DPE(ref C_Calcul_DPE _Resultat_Calcul)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Actualiser_liste_Systemes_DPE(ref C_Calcul_DPE _Resultat_Calcul)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Actualiser_liste_Zones_homogenes_surfaces()
    {
    }

    /// <summary>
    /// Returns null for any zone, so code that draws or disposes the result must test for null.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static System.Drawing.Bitmap Actualiser_liste_Zones_homogenes_surfaces_icone(C_DPE_Zones_homogenes __Listes_Zones_homogenes)
    {
        return null;
    }

    /// <summary>
    /// The default false for pas_de_selection is compiled into each call site.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Actualiser_liste_Amelioration(bool pas_de_selection = false)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Actualiser_liste_Tarifs(List<Torlavo.Virtualisation.C_Z_DPE_Tarifs> TableauValeur)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Actualiser_liste_recommandations_automatiques(List<C_listes_des_recommandations_possibles> TableauValeur)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static System.Drawing.Image Definir_image_composant(string _Composant)
    {
        return null;
    }

    /// <summary>
    /// Returns true, so any branch that depends on it is always taken.
    /// Affichage_des_donnees_avancees below does the same.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool Affichage_des_details_des_calculs()
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool Affichage_des_donnees_avancees()
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static string Liste_des_type_de_facture_autorisees(ref C_Calcul_DPE _Resultat_Calcul)
    {
        // Returns null for any calculation result.
        return null;
    }

    /// <summary>
    /// Returns true for any calculation result, allowed-type string and bill, so every bill checked
    /// here counts as allowed.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool Verifier_facture_a_integrer(ref C_Calcul_DPE _Resultat_Calcul, string type_de_facture_autorisees, C_Factures_details V_Composant)
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static string Factures_determination_id_antecedant(Torlavo.Virtualisation.C_DPE_Habitation_Type _dpeBatiment)
    {
        // Returns null for any building type.
        return null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void verifier_presence_tout_composants(ref C_Calcul_DPE _Resultat_Calcul)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Actualiser_liste_Systemes_DPE_synthese(ref System.Windows.Forms.DataGridView _grid, ref C_Calcul_DPE _Resultat_Calcul)
    {
    }

    /// <summary>
    /// Returns null for any name, title, output type and graph type.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static Torlavo.Fonction_Communes.C_Tracer_graphique_resultat Repartition_Systemes_DPE_synthese(string _Nom, string _Titre, string _type_sortie, string _type_graph, ref C_Calcul_DPE _Resultat_Calcul)
    {
        return null;
    }

    /// <summary>
    /// A value type, so assigning it copies the fields. Both copies still point at the same yval
    /// and xval arrays. A default instance has null strings and null arrays.
    /// </summary>
    internal struct Repartition_Systemes_DPE_synthese_resultat
    {
        public string _Nom;
        public string _Titre;
        /// <summary>
        /// Nothing in the struct ties the lengths of yval and xval together.
        /// </summary>
        public double[] yval;
        public string[] xval;
    }

    /// <summary>
    /// Private, so only this class can call it. It returns null for any input.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private static string Isoler_partie_systeme_chauffage_ecs(string systeme_ch)
    {
        return null;
    }

    /// <summary>
    /// Marked public, but inside an internal class it is reachable only within the assembly. It
    /// ignores both arguments.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void Ajouter_nouvel_Abonnements(int ligne_abonnement_selectionnee, string _Clef_code_Composant)
    {
    }

    /// <summary>
    /// Returns null for any energy filter and collectif value.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public static List<C_Z_Dossier_DPE_Abonnements> ChargerComboAbonnements(string filtre_energie, string collectif)
    {
        return null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void Verifier_liste_des_appartement_pour_les_systemes()
    {
    }

    /// <summary>
    /// The grid is taken by ref but not changed, and liste_des_ref_incuses is not read.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void Charger_liste_des_appartement_pour_les_systemes(ref System.Windows.Forms.DataGridView _DTGV_Listes_Zones_homogenes, string liste_des_ref_incuses)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static string Liste_des_appartement_pour_les_systemes(ref System.Windows.Forms.DataGridView _grid)
    {
        return null;
    }

    /// <summary>
    /// Returns null for any SortedList, so UnSerialiser_SortedList below gets null back and also
    /// returns null. A round trip therefore never rebuilds an equivalent list.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public static string Serialiser_SortedList(SortedList _valeur_cochee_DTGV_resultats)
    {
        return null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void Verifier_nb_erreur_DTGV_resultats()
    {
    }

    /// <summary>
    /// Returns null for any text, including null or text from Serialiser_SortedList.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public static SortedList UnSerialiser_SortedList(string _txt_valeur_cochee_DTGV_resultats)
    {
        return null;
    }

    /// <summary>
    /// Values run 0 to 3. default(Type_filtre_Reco) is Tous because it is 0, and casting any other
    /// int gives an unnamed value without an error.
    /// </summary>
    internal enum Type_filtre_Reco
    {
        Tous = 0,
        DPE = 1,
        DPE_bateval = 2,
        agenda = 3
    }

    /// <summary>
    /// Returns 0 for any button text.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public static int Definir_annee_construction_retourner_ligne(string _btn_annee_construction)
    {
        return 0;
    }

    /// <summary>
    /// Returns true for any date and interval, even strings that cannot be parsed.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool Tester_date_dans_interval(string _Date, string _interval_date)
    {
        return true;
    }
}
