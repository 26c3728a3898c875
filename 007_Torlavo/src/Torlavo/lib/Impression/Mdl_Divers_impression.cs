/*
 * Provides a static module, marked for Visual Basic as a standard module, whose methods are each
 * kept as a separate call by NoInlining and whose bodies hold no logic: each string, Image or list
 * function returns null, each bool function returns true, and each void procedure returns at once.
 * The only state is the public static string fields of the three nested classes; nothing here
 * assigns them, so they hold null until some caller writes them, and every caller then sees the
 * same value. No member reads those fields or calls another member, so calls need no order and
 * give the same result whatever the arguments.
 */
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security.Cryptography;
using System.Windows.Forms;
using Torlavo.lib.Civil;
using Torlavo.lib.Comment;
using Torlavo.lib.Compolab.Mdl_Remises;
using Torlavo.lib.Document;
using RalsaLin.Document;
using Torlavo.lib.Generale;
using Torlavo.lib.Icons;
using Torlavo.lib.Impression.Classe_Imp;
using Torlavo.lib.ImportExport;
using Torlavo.lib.Langue;
using Torlavo.lib.Systeme;
using Torlavo.lib.Virtual;
using Torlavo.lib.WordOOO;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Illustration = Torlavo.lib.Document.Mdl_Reperage_Image.Illustration;
using Torlavo.Virtualisation;
using Torlavo.lib.Ressources.Properties;
using Torlavo.lib.Configurations;
using Torlavo.lib.Dev;

namespace Torlavo.lib.Impression
{
    [StandardModule]
    internal sealed partial class Mdl_Divers_impression
    {
        /// <summary>
        /// Leaves both ref arguments as the caller passed them and never reads Str. A caller
        /// holding Spacing_size 12.0 and Type_Break Ligne still holds 12.0 and Ligne afterwards. C#
        /// requires both to be assigned before the call, because they are ref arguments. Str may be
        /// null or empty without error.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Tblxxx99_Spacing(string Str, ref double Spacing_size, ref C_type_Break Type_Break)
        {
        }
        /// <summary>
        /// The NoInlining attribute above the blank line still applies to this method, since an
        /// attribute binds to the next declaration whatever blank lines come between. Inserting
        /// another member between them would move the attribute to that member. The body takes no
        /// arguments and returns at once.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]

        internal static void Tblxxx99_Spacing_Nettoyage()
        {
        }

        /// <summary>
        /// Holds four mutable public static strings shared across the process. None has an
        /// initializer, so each reads null until assigned. Because they are not const, they cannot
        /// serve as case labels in a switch. Comparisons must use == or string.Equals, and since
        /// null == null is true, two codes that are both unassigned compare equal.
        /// </summary>
        internal class C_Tbl99_Code_Break
        {
            public static string TbrK_Ligne;

            public static string Tbrk_Page;

            public static string Tbrk_No;

            public static string Tbrk_Spacexx;
        }

        /// <summary>
        /// The kind of break that Tblxxx99_Spacing reads from a text, one a code of C_Tbl99_Code_Break.
        /// </summary>
        internal enum C_type_Break { No, Ligne, Page, Spacexx }

        /// <summary>
        /// Returns null for every Str, null and empty included. A caller that writes "x" +
        /// Extraire_civilite(s) gets "x", because C# concatenation treats null as empty. Calling
        /// .Trim() or .Length on the result throws NullReferenceException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Extraire_civilite(string Str)
        {
            return null;
        }

        /// <summary>
        /// Ignores entete and returns null, so string.IsNullOrEmpty on the result is true for any
        /// header passed in.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Civilite_saisie(string entete)
        {
            return null;
        }

        /// <summary>
        /// Returns null rather than a changed Str. A caller that replaces its text with the result
        /// loses it: s = Supprimer_civilite("abc") leaves s null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Supprimer_civilite(string Str)
        {
            return null;
        }


        /// <summary>
        /// Ten public static column-name strings, none initialised here, so each is null until
        /// written. Used as a key of a Dictionary&lt;string, T&gt; while still null, any of them
        /// makes Add or the indexer throw ArgumentNullException.
        /// </summary>
        internal class C_PIE99_Colonnes
        {
            public static string Col_Localisation;

            public static string Col_Lot;

            public static string Col_PieceLocal;

            public static string Col_EtageLocal;

            public static string Col_Zone;

            public static string Col_visite_OUI_NON;

            public static string Col_visite__OUI;

            public static string Col_visite__NON;

            public static string Col_Justif;

            public static string Col_Photo;
        }

        internal partial class C_PIE99_Code_PiecesVisitees
        {
            /// <summary>
            /// Three more shared codes with the same null-until-assigned rule. The fields are
            /// static, not per instance, so a write from any caller changes what every later reader
            /// sees.
            /// </summary>
            public static string PIECV;

            public static string PIECNV;

            public static string ELMTNV;
        }

        /// <summary>
        /// Reads none of its six arguments. _liste_Colonnes may be null or empty and is left
        /// unchanged, and numero_du_tableau is not range-checked, so zero and negative values are
        /// accepted. PLA99 and PHO99 below take the same parameter list and also return at once.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void PIE99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_Colonnes, string _filtre_Visite, string _filtre_presence, string _ELMTNV, string _interieur_exterieur)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void PLA99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_Colonnes, string _filtre_Visite, string _filtre_presence, string _ELMTNV, string _interieur_exterieur)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void PHO99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_Colonnes, string _filtre_Visite, string _filtre_presence, string _ELMTNV, string _interieur_exterieur)
        {
        }

        /// <summary>
        /// Takes only a table number and a column list, without the visit, presence, ELMTNV and
        /// interior filters of the three procedures above. It returns without touching the list.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Gen99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_Colonnes)
        {
        }

        /// <summary>
        /// Returns null whatever the three strings hold. A caller that switches on the result falls
        /// to default, because a null value matches no string case label.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Amiante_Recuperation_type_grille_evaluation(string nom_du_materiaux, string code_de_l_evaluation, string score_de_l_evaluation)
        {
            return null;
        }

        /// <summary>
        /// Returns null for any element and cell position. The column and row numbers are not
        /// checked against any table, so values such as 0 or -1 raise no error. A null _materiaux
        /// is accepted because nothing dereferences it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Rapport_DTT_Amiante_rechercher_photo(C_Z_Amiante_Element_Diagnostic _materiaux, bool colonne_prelevement, int numero_colonne_dans_word, int numero_ligne_dans_word, int numero_du_tableau)
        {
            return null;
        }

        /// <summary>
        /// Gives the same null result as the method above, with a C_Z_Amiante_prelevement added and
        /// the colonne_prelevement flag dropped. Neither object is read.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Rapport_DTT_Amiante_rechercher_photo_prelevements(C_Z_Amiante_prelevement _prelevement, C_Z_Amiante_Element_Diagnostic _materiaux, int numero_colonne_dans_word, int numero_ligne_dans_word, int numero_du_tableau)
        {
            return null;
        }

        /// <summary>
        /// Leaves liste_en_cours as passed, whatever the four flags say: no item is added, removed
        /// or reordered, so a list of three entries still has three after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Rapport_DTT_Amiante_Selectionner_materiaux_listes(List<C_Divers_Amiante_Classement_liste> liste_en_cours, bool ajouter_les_autres_materiaux, bool NP_ajouter_liste_A, bool mode_avant_demolition, bool Tableau_am065)
        {
        }

        /// <summary>
        /// Only i_Completer_tableau_Amiante is required. The four bools are optional and default to
        /// false, so a call with just 2 equals passing (2, false, false, false, false). Either way
        /// the result is null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Rapport_DTT_Amiante_description_composant_amiante(int i_Completer_tableau_Amiante, [Optional][DefaultParameterValue(false)]  bool _avec_info_type_liste, [Optional][DefaultParameterValue(false)]  bool mode_avant_travaux, [Optional][DefaultParameterValue(false)]  bool mode_avant_demolition, [Optional][DefaultParameterValue(false)]  bool col_quantite_presente)
        {
            return null;
        }

        /// <summary>
        /// Returns null even when the input holds digits. int.Parse on the result throws
        /// ArgumentNullException, while int.TryParse returns false and sets 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Rapport_DTT_Amiante_Extraire_numero_materiaux_amiante(string valeur_temporaire_a_verifier)
        {
            return null;
        }

        /// <summary>
        /// Returns true for every argument, null and empty string included, so a branch guarded by
        /// this test always takes its true path.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool Amiante_Verifier_composant_degrade(string etat_de_degradation)
        {
            return true;
        }

        /// <summary>
        /// Takes three required strings and seven optional parameters: five bools defaulting to
        /// false and two strings defaulting to "". Named arguments such as avec_details: true let a
        /// caller set one option without listing the rest. None of them affects the result, which
        /// is null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Amiante_Scores_evaluation(string _description_pour_Determination_Liste_139, string _type_de_scrore, string _details_scrore, [Optional][DefaultParameterValue(false)]  bool avec_resultat, [Optional][DefaultParameterValue(false)]  bool avec_details, [Optional][DefaultParameterValue(false)]  bool souligner_titres, [Optional][DefaultParameterValue("")]  string separateur_apres_details_materiaux, [Optional][DefaultParameterValue(false)]  bool Pas_le_mot_Resultat, [Optional][DefaultParameterValue(false)]  bool Pas_etat_degradation, [Optional][DefaultParameterValue("")]  string data_mode_ListeCSP_force)
        {
            return null;
        }

        /// <summary>
        /// A shorter form that takes only the description, the score type and the optional forced
        /// list mode, which defaults to "". It also returns null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Amiante_Scores_evaluation_reco(string _description_pour_Determination_Liste_139, string _type_de_scrore, [Optional][DefaultParameterValue("")]  string data_mode_ListeCSP_force)
        {
            return null;
        }

        /// <summary>
        /// Returns true for every table number and element, and Code_par_defaut defaults to "" when
        /// omitted. A LINQ Where filter built on this test therefore keeps each element.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool Rapport_DTT_Amiante_Tester_Pour_Filtrage_CDE_Presence_Absence(int Tableau_a_traiter, C_Z_Amiante_Element_Diagnostic _materiaux, [Optional][DefaultParameterValue("")]  string Code_par_defaut)
        {
            return true;
        }

        /// <summary>
        /// Three overloads share this name and are chosen by argument count: no arguments; a
        /// conclusion text and a row; or those two plus a column. This parameterless form returns
        /// at once.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Rapport_DTT_Amiante_Coloration()
        {
        }

        /// <summary>
        /// This two-argument overload does not validate numero_ligne_en_cours, so 0, or a row past
        /// the end of the table, raises no error here.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Rapport_DTT_Amiante_Coloration(string champs_conclusion, int numero_ligne_en_cours)
        {
        }

        /// <summary>
        /// Adds the column number to the overload above. Like it, this overload changes no state
        /// and ignores champs_conclusion, null included.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Rapport_DTT_Amiante_Coloration(string champs_conclusion, int numero_ligne_en_cours, int numero_de_la_colonne)
        {
        }

        /// <summary>
        /// Returns null for any element, null included.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Rapport_DTT_Amiante_description_composant_amiante_Pour_Detection_liste_CSP(C_Z_Amiante_Element_Diagnostic _materiaux)
        {
            return null;
        }

        /// <summary>
        /// Overloaded with the next method. The two differ in the type of the second parameter (the
        /// element here, a detail string there) and in the last optional parameter: the bool
        /// Filtre_Mat_antecedent here, the string data_mode_ListeCSP_force there. This form
        /// defaults its four bools to false and returns true.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool Rapport_DTT_Amiante_Tester_Pour_Filtrage_liste_A_B_NA_NAB(string _type_reperage, C_Z_Amiante_Element_Diagnostic _materiaux, [Optional][DefaultParameterValue(false)]  bool mode_avant_demolition, [Optional][DefaultParameterValue(false)]  bool mode_DAPP, [Optional][DefaultParameterValue(false)]  bool mode_avant_Travaux, [Optional][DefaultParameterValue(false)]  bool Filtre_Mat_antecedent)
        {
            return true;
        }

        /// <summary>
        /// Takes the material as a single detail string, and its final optional parameter is a
        /// string defaulting to "". It returns true for any input.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool Rapport_DTT_Amiante_Tester_Pour_Filtrage_liste_A_B_NA_NAB(string _type_reperage, string _detail_materiaux_complet, [Optional][DefaultParameterValue(false)]  bool mode_avant_demolition, [Optional][DefaultParameterValue(false)]  bool mode_DAPP, [Optional][DefaultParameterValue(false)]  bool mode_avant_Travaux, [Optional][DefaultParameterValue("")]  string data_mode_ListeCSP_force)
        {
            return true;
        }

        /// <summary>
        /// Returns null for any imgName. Assigning the result to a PictureBox.Image shows no image,
        /// while reading .Width or .Size on it throws NullReferenceException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Image GetImageInMaRessources(string imgName)
        {
            return null;
        }

        /// <summary>
        /// Here type_de_liste, code_filtrage and all three mode flags are required, whereas AMA99
        /// and AMZ99 below make some mode flags optional. No argument is read.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AM099_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_AM099_Colonnes, string type_de_liste, string code_filtrage, bool mode_avant_demolition, bool mode_DAPP, bool mode_avant_Travaux)
        {
        }

        /// <summary>
        /// _liste_a_imprimer is neither read nor cleared, so the caller's list keeps its items.
        /// mode_DAPPP and mode_avant_travaux default to false.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AMA99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_AMA99_Colonnes, List<C_Z_Amiante_Element_Diagnostic> _liste_a_imprimer, bool mode_avant_demolition, [Optional][DefaultParameterValue(false)]  bool mode_DAPPP, [Optional][DefaultParameterValue(false)]  bool mode_avant_travaux)
        {
        }

        /// <summary>
        /// Receives the prelevement list and leaves it as passed; null is accepted.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AMP99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_AMP99_Colonnes, List<C_Z_Amiante_prelevement> _liste_a_imprimer)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AMT99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_AMT99_Colonnes)
        {
        }

        /// <summary>
        /// Four optional bools follow the two required strings, all false by default.
        /// _regrouper_ZPSO_splite comes first, so a positional call with one extra true sets that
        /// flag, not mode_avant_demolition.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AMZ99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_AMZ99_Colonnes, List<C_Z_Amiante_Element_Diagnostic> _liste_a_imprimer, string code_filtrage, string _type_materiaux, [Optional][DefaultParameterValue(false)]  bool _regrouper_ZPSO_splite, [Optional][DefaultParameterValue(false)]  bool mode_avant_demolition, [Optional][DefaultParameterValue(false)]  bool mode_DAPPP, [Optional][DefaultParameterValue(false)]  bool mode_avant_travaux)
        {
        }

        /// <summary>
        /// The dico_col_local_zone_zpso dictionary is neither read nor filled, so an empty one
        /// stays empty.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AMZ98_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_AMZ98_Colonnes, List<C_Z_Amiante_Element_Diagnostic> _liste_a_imprimer, string code_filtrage, Dictionary<string, string> dico_col_local_zone_zpso)
        {
        }

        /// <summary>
        /// Ignores Option_Remplissage: any value, null included, gives the same immediate return.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Ams99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_Ams99_Colonnes, string Option_Remplissage)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void FA099_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_Colonnes)
        {
        }

        /// <summary>
        /// Returns null for any _performance.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Rapport_DTT_DPE_2020_page4_Description_Performance_Isolation(string _performance)
        {
            return null;
        }

        /// <summary>
        /// Returns null for any component name.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Rapport_DTT_DPE_2020_page5_Recommandations_Travaux_Icones(string _composant)
        {
            return null;
        }

        /// <summary>
        /// Returns null without reading the C_DPE2020_Detail_Chiffrage passed in, so null is
        /// accepted.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string DesignationCoutERE(C_DPE2020_Detail_Chiffrage _C_DPE2020_Detail_Chiffrage)
        {
            return null;
        }

        /// <summary>
        /// Unlike the Rapport_DTT_Amiante_Coloration overloads, this name has only the
        /// three-argument form, so all three arguments must be given.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Rapport_DTT_Termites_Coloration(string champs_conclusion, int numero_ligne_en_cours, int numero_de_la_colonne)
        {
        }

        /// <summary>
        /// presence_de_niveau is optional and false by default. Neither the column list nor
        /// Option_Remplissage is read.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void TER99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_Ter99_Colonnes, string Option_Remplissage, [Optional][DefaultParameterValue(false)]  bool presence_de_niveau)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void TER98_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_Ter98_Colonnes, string Option_Remplissage)
        {
        }

        /// <summary>
        /// Being private, it can be called only from members of Mdl_Divers_impression. It returns
        /// null for any conclusion type.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string Rapport_DTT_Termites_fonction_mot_indentifie(string type_de_conclusion)
        {
            return null;
        }

        /// <summary>
        /// Returns null for every room name, including names that repeat, so the result cannot tell
        /// one room from another.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string Rapport_DTT_Termites_chercher_le_niveau_de_la_piece(string nom_de_la_piece)
        {
            return null;
        }

        /// <summary>
        /// Leaves _liste_comments unchanged: its Count after the call equals its Count before.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Hin_Comments099_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_Colonnes, List<C_Z_HomeInspection_Commentaires> _liste_comments)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Hin_Criteres099_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_Colonnes, List<C_Z_HomeInspection_Criteres> _liste_descriptif)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Hin_Mold099_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_Colonnes, List<C_Z_MoldInspection_Reperage> _liste_comments)
        {
        }

        /// <summary>
        /// Accepts type_de_liste but never compares it with anything; the list is left as passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Car99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_Car99_Colonnes, List<C_Z_Carrez_Resume> _liste_a_imprimer, string type_de_liste)
        {
        }

        /// <summary>
        /// Returns null for any batimentLocal. double.TryParse on the result returns false and
        /// gives 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string GetPieceSurface(string batimentLocal)
        {
            return null;
        }

        /// <summary>
        /// Dch98 and Dch97 below also take a _type string beside their lists. All three return
        /// without reading their arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Dch99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_Dch99_Colonnes, List<C_Z_Dechet> _liste_a_imprimer)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Dch98_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_Dch98_Colonnes, List<C_Z_Dechet_Liste_Documents> _liste_a_imprimer, string _type)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Dch97_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_Dch97_Colonnes, List<C_Z_Dechet_Resultats> _liste_a_imprimer, string _type)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void DTG99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_DTG99_Colonnes, List<C_Z_SRU_Liste_Documents> _liste_a_imprimer, string _type)
        {
        }

        /// <summary>
        /// Takes a second list, _liste_tableau, besides the items to print. Both lists are left
        /// with the same contents.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void DTG98_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_DTG98_Colonnes, List<C_Z_SRU_Reperage> _liste_a_imprimer, string type_de_liste, List<string> _liste_tableau)
        {
        }

        /// <summary>
        /// Unite_travail is not read. RPR98 below takes the same parameter types and also returns
        /// at once.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RPR99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_Rpr99_Colonnes, List<C_Z_Risques_pro> _liste_a_imprimer, string Unite_travail)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RPR98_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_rpr98_Colonnes, List<C_Z_Risques_pro> _liste_a_imprimer, string Unite_travail)
        {
        }

        /// <summary>
        /// Being private, it can be called only from members of Mdl_Divers_impression. It returns
        /// null instead of a list, so a foreach over the result, or reading its Count, throws
        /// NullReferenceException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static List<string> InitialiserTableauCREP(int numeroDuTableau)
        {
            return null;
        }

        /// <summary>
        /// Returns true while leaving valeurTrouvee as passed. A caller that set it to "" before
        /// the call still reads "" afterwards, even though true came back. nomColonne and reperage
        /// are not read.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static bool GetValeurColonneCREP(string nomColonne, C_Z_CREP reperage, ref string valeurTrouvee)
        {
            return true;
        }

        /// <summary>
        /// Neither _Pb_99SansCouleur nor ajout_ligne_total_UD changes the outcome: with either flag
        /// value the call returns at once and leaves the list as passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Pb099_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_Pb099_Colonnes, List<C_Z_CREP> _liste_a_imprimer, string type_de_liste, string _Pb_99SansCouleur, bool ajout_ligne_total_UD)
        {
        }
        
        /// <summary>
        /// Gives the same result whether afficherLesCouleursDesTranches is true or false, and
        /// leaves listeAImprimer untouched.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void PbSeuilGenererTableauAutoCol(int numeroDuTableau, List<C_Z_CREP> listeAImprimer, bool afficherLesCouleursDesTranches)
        {
        }

        /// <summary>
        /// Returns null, not an empty list, for any crep. Reading the result without a null check
        /// throws.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static List<C_Z_CREP> TrouverURLiee(C_Z_CREP crep)
        {
            return null;
        }

        /// <summary>
        /// The C_Z_CREP_Labo list is neither read nor changed.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Pb098_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_Pb098_2_Colonnes, List<C_Z_CREP_Labo> _liste_a_imprimer)
        {
        }

        /// <summary>
        /// EtatCoparatif is an int, but no value of it, zero or negative included, is checked or
        /// used.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Eta99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_Eta99_Colonnes, List<C_Z_EDL_Reperage> _liste_a_imprimer, string type_de_liste, int EtatCoparatif)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ETA98_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_ETA98_Colonnes, List<C_Z_EDL_Reperage> _liste_a_imprimer)
        {
        }

        /// <summary>
        /// Identifiant_unique is passed by ref but never incremented or set, so a counter at 5
        /// before the call is still 5 after it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Ele99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_Ele99_Colonnes, List<C_Z_Elec_Reperage> _liste_a_imprimer, ref int Identifiant_unique)
        {
        }
        
        /// <summary>
        /// Returns null and leaves Identifiant_unique as passed, so a call from Ele99 would not
        /// advance the counter either.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string Rapport_DTT_Elec_fonction_remarque_elec_a_inserer(string remarque_elec_a_inserer, ref int Identifiant_unique)
        {
            return null;
        }

        /// <summary>
        /// Takes a table number, columns and type_de_liste, but no data list; none of them is read.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Gaz99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_gaz99_Colonnes, string type_de_liste)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Lvg99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_Lvg99_Colonnes, List<C_Z_Ctrl_Levage_appareils_PTC> _liste_a_imprimer)
        {
        }

        /// <summary>
        /// DEVSPE99 and TORLAVOAdmin99 take a DataTable instead of a typed list. Their column
        /// names must therefore match the table's columns.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void DEVSPE99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_DEVSPE99_Colonnes, DataTable _liste_a_imprimer)
        {
        }

        /// <summary>
        /// Has the same signature as DEVSPE99, including the parameter named
        /// _liste_C_DEVSPE99_Colonnes. The DataTable is not read, so its Rows keep their count and
        /// order.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void TORLAVOAdmin99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_DEVSPE99_Colonnes, DataTable _liste_a_imprimer)
        {
        }
        
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void IFL99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_IFL99_Colonnes, List<C_Z_INFILT_AD_ESSAIMesures> _liste_a_imprimer)
        {
        }

        /// <summary>
        /// Ignores _type along with the list.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void LDC99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_C_LDC99_Colonnes, List<C_Z_LogDec_GrillEval> _liste_a_imprimer, string _type)
        {
        }


        /// <summary>
        /// RAD99, RAD98 and RAD97 each take only a table number and a column list, and each returns
        /// at once.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RAD99_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_Colonnes)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RAD98_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_Colonnes)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RAD97_Generer_Tableau_Auto_Col(int numero_du_tableau, List<string> _liste_Colonnes)
        {
        }
    }
}
