using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace Torlavo.lib.WordOOO
{
    // Variables de génération
    // ---------------------------------
    public class C_Impression_Variables_Generation
    {

        // _Rapport_tableau_a_imprimer
        // --------------------------
        // Tableau qui contient les valeurs à imprimer sur le rapport (Word ou PDF)
        private string[,] _Rapport_tableau_a_imprimer;
        /// <summary>
        /// Dimensions are not checked here; Rapport_tableau_a_imprimer_lignes and
        /// Rapport_tableau_a_imprimer_colonnes are set separately, so readers must keep them in
        /// step with the array actually stored.
        /// </summary>
        public string[,] Rapport_tableau_a_imprimer { get { return _Rapport_tableau_a_imprimer; } set { _Rapport_tableau_a_imprimer = value; } }

        // _Rapport_tableau_a_imprimer_photo
        // --------------------------
        // Tableau qui contient les valeurs à imprimer sur le rapport (Word ou PDF)
        private string[,] _Rapport_tableau_a_imprimer_photo;
        /// <summary>
        /// Photo table rows are counted separately in Nombre_ligne_tableau_photo, which this setter
        /// does not update.
        /// </summary>
        public string[,] Rapport_tableau_a_imprimer_photo { get { return _Rapport_tableau_a_imprimer_photo; } set { _Rapport_tableau_a_imprimer_photo = value; } }

        // _Rapport_tableau_a_imprimer_mise_en_forme
        // --------------------------
        // Tableau qui contient les mises en formes qui ne doivent pas être pris en compte au niveau de la modification
        private string[,] _Rapport_tableau_a_imprimer_mise_en_forme;
        /// <summary>
        /// Holds formatting entries that are to be left out when changes are applied, as distinct
        /// from the action lists below.
        /// </summary>
        public string[,] Rapport_tableau_a_imprimer_mise_en_forme { get { return _Rapport_tableau_a_imprimer_mise_en_forme; } set { _Rapport_tableau_a_imprimer_mise_en_forme = value; } }

        // _Rapport__Format_a_mettre_en_forme_batch_tableau_des_actions
        // --------------------------
        // Objet qui contient l'ensemble des modifications et leurs auteurs
        private List<C_Actions_Formattage_Word> _Rapport__Format_a_mettre_en_forme_batch_tableau_des_actions;
        /// <summary>
        /// Each entry records a text before and after a formatting change plus its type; the list
        /// stays null until assigned, so callers must create it before adding.
        /// </summary>
        public List<C_Actions_Formattage_Word> Rapport__Format_a_mettre_en_forme_batch_tableau_des_actions { get { return _Rapport__Format_a_mettre_en_forme_batch_tableau_des_actions; } set { _Rapport__Format_a_mettre_en_forme_batch_tableau_des_actions = value; } }

        // _Rapport__Formater_zone_documents_tableau_des_actions
        // --------------------------
        // Objet qui contient la mise en format , il est chargé dans le basa de donnée
        private List<C_Actions_Formattage_Word> _Rapport__Formater_zone_documents_tableau_des_actions;
        /// <summary>
        /// The property name repeats "Rapport_" while the field does not; both refer to the same
        /// list loaded from the database.
        /// </summary>
        public List<C_Actions_Formattage_Word> Rapport__Rapport_Formater_zone_documents_tableau_des_actions { get { return _Rapport__Formater_zone_documents_tableau_des_actions; } set { _Rapport__Formater_zone_documents_tableau_des_actions = value; } }

        // _tableau_colonnes_base_donnee
        // --------------------------
        // Informations de base issue des décisions , charger par _Tableau_document()
        private string[,] _tableau_colonnes_base_donnee;
        /// <summary>
        /// Its column count is kept in tableau_colonnes_base_donnee_nb_colonnes and is not derived
        /// from the array.
        /// </summary>
        public string[,] tableau_colonnes_base_donnee { get { return _tableau_colonnes_base_donnee; } set { _tableau_colonnes_base_donnee = value; } }

        // _arrCREP
        // --------------------------
        // Informations de base issue de CREP , charger par _Tableau_document()
        private string[,] _arrCREP;
        public string[,] arrCREP { get { return _arrCREP; } set { _arrCREP = value; } }

        // _arrCREP_Avant_filtres
        // --------------------------
        // Informations de base issue CREP_Avant_filtres , charger par _Tableau_document()
        private string[,] _arrCREP_Avant_filtres;
        /// <summary>
        /// Holds the CREP data before filtering, so arrCREP can be rebuilt from it without
        /// reloading.
        /// </summary>
        public string[,] arrCREP_Avant_filtres { get { return _arrCREP_Avant_filtres; } set { _arrCREP_Avant_filtres = value; } }

        // _Nombre_ligne_tableau_photo
        // --------------------------
        // Nombre de lignes du tableau photo
        private int _Nombre_ligne_tableau_photo;
        public int Nombre_ligne_tableau_photo { get { return _Nombre_ligne_tableau_photo; } set { _Nombre_ligne_tableau_photo = value; } }

        // Nombre_ligne_du_tableau
        // --------------------------
        // Nombre de lignes du tableau , charger par _Tableau_document()
        private int _Nombre_ligne_du_tableau;
        public int Nombre_ligne_du_tableau { get { return _Nombre_ligne_du_tableau; } set { _Nombre_ligne_du_tableau = value; } }

        // numero_du_tableau
        // --------------------------
        // N° du tableau , charger par _Tableau_document()
        private int _numero_du_tableau;
        public int numero_du_tableau { get { return _numero_du_tableau; } set { _numero_du_tableau = value; } }

        // Rapport_tableau_a_imprimer_lignes
        // --------------------------
        // Nombre de lignes du tableau à imprimer
        private int _Rapport_tableau_a_imprimer_lignes;
        public int Rapport_tableau_a_imprimer_lignes { get { return _Rapport_tableau_a_imprimer_lignes; } set { _Rapport_tableau_a_imprimer_lignes = value; } }

        // Rapport_tableau_a_imprimer_colonnes
        // --------------------------
        // Nombre de colonnes du tableau à imprimer
        private int _Rapport_tableau_a_imprimer_colonnes;
        public int Rapport_tableau_a_imprimer_colonnes { get { return _Rapport_tableau_a_imprimer_colonnes; } set { _Rapport_tableau_a_imprimer_colonnes = value; } }

        // tableau_colonnes_base_donnee_nb_colonnes
        // --------------------------
        // Nombre de colonnes du tableau issu de la base de donnée
        private int _tableau_colonnes_base_donnee_nb_colonnes;
        public int tableau_colonnes_base_donnee_nb_colonnes { get { return _tableau_colonnes_base_donnee_nb_colonnes; } set { _tableau_colonnes_base_donnee_nb_colonnes = value; } }

        // _Rapport_Contenu_entete_et_pied_Global
        // --------------------------
        // Contenue des entêtes sur l'ensemble des tableaux, il faut ensuite piocher ce que l'on veut imprimer en correspondance tableau en cours
        private string _Rapport_Contenu_entete_et_pied_Global;
        /// <summary>
        /// Covers headers and footers of every table at once; the part matching the current
        /// numero_du_tableau has to be picked out before printing.
        /// </summary>
        public string Rapport_Contenu_entete_et_pied_Global { get { return _Rapport_Contenu_entete_et_pied_Global; } set { _Rapport_Contenu_entete_et_pied_Global = value; } }

        // tableau_champs_dans_entete_et_pied_de_page
        // --------------------------
        // Champs dans l'entête et pied de page à imprimer
        private string[,] _tableau_champs_dans_entete_et_pied_de_page;
        public string[,] tableau_champs_dans_entete_et_pied_de_page { get { return _tableau_champs_dans_entete_et_pied_de_page; } set { _tableau_champs_dans_entete_et_pied_de_page = value; } }

    } // End Class C_Impression_Variables_Generation

    // Objet des mises en couleurs
    // ---------------------------------
    public class C_Actions_Formattage_Word
    {

        // Champ_Avant
        // --------------------------
        // Donne le résultat pris en compte avant que l'on modifie dans le document
        private string _Champ_Avant;
        public string Champ_Avant { get { return _Champ_Avant; } set { _Champ_Avant = value; } }

        // Champ_Après
        // --------------------------
        //  Donne le résultat pris en compte après la modification dans le document
        private string _Champ_Apres;
        public string Champ_Apres { get { return _Champ_Apres; } set { _Champ_Apres = value; } }

        // Type_mise_en_forme
        // --------------------------
        //  indique le type de mise en forme , exemple GrasPolice, Police...
        private string _Type_mise_en_forme;
        public string Type_mise_en_forme { get { return _Type_mise_en_forme; } set { _Type_mise_en_forme = value; } }

        // Detail_pour_debug
        // --------------------------
        //  Détail utilisé pour le débogage
        private string _Detail_pour_debug;
        public string Detail_pour_debug { get { return _Detail_pour_debug; } set { _Detail_pour_debug = value; } }

    } // End_Class_C_Actions_Formattage_Word

    // Fonction lors de la migration entre Word et OO,  je retire les manipulations de Bookmark
    // ce qui me simplie beaucoup la vie et je gére tout en doublon
    // ---------------------------
    public class C_LISTE_tableau_document
    {
        // Index_Tbl
        // --------------------------
        // Index table
        // Ancien Code = "A06"
        private string _Index_Tbl;
        /// <summary>
        /// Index_Tbl and Code_Court carry the same kind of value shown as the former code, so both
        /// are kept side by side.
        /// </summary>
        public string Index_Tbl { get { return _Index_Tbl; } set { _Index_Tbl = value; } }

        // Ancien Code = "A06"
        private string _Code_Court;
        public string Code_Court { get { return _Code_Court; } set { _Code_Court = value; } }

        // Ancien Code = "Feuille de propositions et décisions"
        private string _Cellule_1_1;
        /// <summary>
        /// Holds the text expected in the first cell of the table, used to identify the table in
        /// the document.
        /// </summary>
        public string Cellule_1_1 { get { return _Cellule_1_1; } set { _Cellule_1_1 = value; } }

        // Ancien Code = ""
        private string _Z_ancien_Code;
        public string Z_ancien_Code { get { return _Z_ancien_Code; } set { _Z_ancien_Code = value; } }

    } // End Class C_LISTE_tableau_document

    // Store les informations des tableaux
    // ---------------------------

    /// <summary>
    /// Represents details about a table, including its indentation and column widths.
    /// </summary>
    public class C_Z_Tableau_Details_informations
    {
        // LeftIndent
        // --------------------------
        // Indentation du tableau en gauche
        private int _LeftIndent;
        /// <summary>
        /// The backing field is an int, so the setter rounds the value with Convert.ToInt32, which
        /// rounds halves to even and throws OverflowException outside the int range. Example:
        /// setting 12.5 then reading gives 12.0, setting 13.5 gives 14.0. Reading back never
        /// returns a fractional indent.
        /// </summary>
        public double LeftIndent { get { return _LeftIndent; } set { _LeftIndent = Convert.ToInt32(value); } }

        // Police associé au tableau
        // --------------------------
        private string _font_name;
        public string font_name { get { return _font_name; } set { _font_name = value; } }

        // Couleur du tableau
        // --------------------------
        private long _BackgroundPatternColor;
        /// <summary>
        /// Stored as a long so a color value wider than int can be held without truncation.
        /// </summary>
        public long BackgroundPatternColor { get { return _BackgroundPatternColor; } set { _BackgroundPatternColor = value; } }

        // Largeur de la marge gauche
        // --------------------------
        private long _Marge_Gauche;
        public long Marge_Gauche { get { return _Marge_Gauche; } set { _Marge_Gauche = value; } }

        // Contient la largeur du tableau
        // --------------------------
        private long _Largeur_Tableau;
        /// <summary>
        /// Widths are stored as given, with no unit conversion; the table width is not computed
        /// from the column widths.
        /// </summary>
        public long Largeur_Tableau { get { return _Largeur_Tableau; } set { _Largeur_Tableau = value; } }

        // Contient les largeurs des colonnes
        // --------------------------
        private long _Largeur_col_0;
        /// <summary>
        /// Fifteen fixed slots, columns 0 through 14; a table with more columns cannot have its
        /// extra widths stored here, and unused slots stay 0.
        /// </summary>
        public long Largeur_col_0 { get { return _Largeur_col_0; } set { _Largeur_col_0 = value; } }

        private long _Largeur_col_1;
        public long Largeur_col_1 { get { return _Largeur_col_1; } set { _Largeur_col_1 = value; } }

        private long _Largeur_col_2;
        public long Largeur_col_2 { get { return _Largeur_col_2; } set { _Largeur_col_2 = value; } }

        private long _Largeur_col_3;
        public long Largeur_col_3 { get { return _Largeur_col_3; } set { _Largeur_col_3 = value; } }

        private long _Largeur_col_4;
        public long Largeur_col_4 { get { return _Largeur_col_4; } set { _Largeur_col_4 = value; } }

        private long _Largeur_col_5;
        public long Largeur_col_5 { get { return _Largeur_col_5; } set { _Largeur_col_5 = value; } }

        private long _Largeur_col_6;
        public long Largeur_col_6 { get { return _Largeur_col_6; } set { _Largeur_col_6 = value; } }

        private long _Largeur_col_7;
        public long Largeur_col_7 { get { return _Largeur_col_7; } set { _Largeur_col_7 = value; } }

        private long _Largeur_col_8;
        public long Largeur_col_8 { get { return _Largeur_col_8; } set { _Largeur_col_8 = value; } }

        private long _Largeur_col_9;
        public long Largeur_col_9 { get { return _Largeur_col_9; } set { _Largeur_col_9 = value; } }

        private long _Largeur_col_10;
        public long Largeur_col_10 { get { return _Largeur_col_10; } set { _Largeur_col_10 = value; } }

        private long _Largeur_col_11;
        public long Largeur_col_11 { get { return _Largeur_col_11; } set { _Largeur_col_11 = value; } }

        private long _Largeur_col_12;
        public long Largeur_col_12 { get { return _Largeur_col_12; } set { _Largeur_col_12 = value; } }

        private long _Largeur_col_13;
        public long Largeur_col_13 { get { return _Largeur_col_13; } set { _Largeur_col_13 = value; } }

        private long _Largeur_col_14;
        public long Largeur_col_14 { get { return _Largeur_col_14; } set { _Largeur_col_14 = value; } }

    } // End Class_C_Z_Tableau_Details_informations

    // Utilitaire de traduction pour les pages
    // ---------------------------
    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    internal sealed class Mdl_Traduction
    {

        /// <summary>
        /// NoInlining keeps each of these methods a separate call, so each returned text stays
        /// behind its own method rather than being copied into callers.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Erreur_Ouverture_Application()
        {
            // Returned when the word processor cannot be reached; the text is fixed French with no
            // application name substituted.
            return "Veuillez ouvrir Microsoft Word puis recommencer.";
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Erreur_STOP_WORD(string _nom_application)
        {
            string functionReturnValue = null;
            // The message asks a yes/no question and names the OUI and NON buttons, so it is meant
            // for a dialog with Yes/No buttons where OUI stops the load and NON continues it. A
            // null _nom_application is concatenated as an empty string, leaving a gap in the
            // sentence rather than throwing.
            functionReturnValue = "Le temps de réponse de " + _nom_application + " prend trop de temps.\r\n" + "La sauvegarde du document sera peut-être corrompue.\r\n" + "Veuillez sauvegarder sous un autre nom (avec SAUVEGARDER SOUS)\r\n\r\n" + "Voulez-vous arrêter le chargement ?\r\n\r\n" + " - cliquez sur le bouton OUI pour arrêter le chargement.\r\n" + " - cliquez sur le bouton NON pour continuer le chargement.";
            return functionReturnValue;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Erreur_STOP_WORD_sans_continuation(string _nom_application)
        {
            string functionReturnValue = null;
            // Unlike the variant above, this message asks no question, so it fits a dialog with a
            // single acknowledgment button. The third and fourth fragments are joined with no line
            // break between them, so they print on one line.
            functionReturnValue = "Le temps de réponse de " + _nom_application + " prend trop de temps.\r\n" + "La sauvegarde du document sera peut-être corrompue.\r\n" + "Veuillez sauvegarder sous un autre nom (avec SAUVEGARDER SOUS)" + "Ressayez plus tard.\r\n\r\n" ;
            return functionReturnValue;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Mise_en_forme_du_texte()
        {
            string functionReturnValue = null;
            // Progress text shown while formatting is applied; the trailing dots are part of the
            // displayed string.
            functionReturnValue = "Mise en forme du texte.....";
            return functionReturnValue;
        }
    }   // End_Class_Mdl_Traduction

} // End Namespace
