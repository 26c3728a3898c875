/*
 * Applies the program's current language to the application's forms and dialogs. Each method that
 * takes a form passes it, with a fixed string key, to
 * C_Langues_Logiciel.Langue_Programme.Traduire, and returns nothing. All of these methods share
 * that one static member, so the language a form receives depends on what Langue_Programme holds
 * at the moment of the call. The class keeps no state of its own and needs no call order among its
 * methods. The remaining methods take no form and return a string directly, without going through
 * Langue_Programme.
 */
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;

namespace Torlavo.Fonction_LDiag
{
    /// <summary>
    /// StandardModule gives this sealed class the Visual Basic module form, in which all members
    /// are static and callers can use them without naming the class. Each form entry point gives
    /// the form the texts of the program's language (C_Traduction_Formulaires.Traduire, keyed by
    /// the form's class name); the forms whose class this project lacks are taken as plain forms.
    /// </summary>
    [StandardModule]
    public sealed class Mdl_Traduction
    {
        /// <summary>
        /// NoInlining stops the JIT from folding this one-line body into its caller, so each call
        /// keeps its own frame and the method's name still appears in stack traces. The ref
        /// parameter is read but never reassigned, so the caller's variable still points to the
        /// same form afterwards. Even so, ref means the caller must pass an assignable variable
        /// declared exactly as Frm_Activation, not a property, an expression or a variable of
        /// another type.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Frm_Activation(ref Frm_Activation _Frm)
        {
            // The key is written as a literal copy of the class name, so renaming the class leaves
            // this string, and the key sent to Traduire, unchanged; the two must be kept in step
            // by hand.
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Frm_Activation");
        }

        /// <summary>
        /// Same pattern as the method above, with its own form type and key. A caller holding a
        /// Frm_ActivationV3 cannot use the Frm_Activation method instead, because ref arguments
        /// must match the parameter type exactly.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Frm_ActivationV3(ref Frm_ActivationV3 _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Frm_ActivationV3");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Frm_Activation_GestionLicences_AjoutNSerie(
            ref Frm_Activation_GestionLicences_AjoutNSerie _Frm)
        {
            // The key is the full class name, with no shortening, and matches the parameter type
            // of this method.
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Frm_Activation_GestionLicences_AjoutNSerie");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Frm_Activation_GestionLicences(ref Frm_Activation_GestionLicences _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Frm_Activation_GestionLicences");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Frm_GestionMDP(ref Frm_GestionMDP _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Frm_GestionMDP");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Frm_Logs_logiciel(ref Frm_Logs_logiciel _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Frm_Logs_logiciel");
        }

        /// <summary>
        /// The parameter is typed as Form rather than a specific form class, so any Form can reach
        /// Traduire under the key "Frm_Gestion_Impayes". Because a ref argument must match the
        /// parameter type exactly, the caller's variable must be declared as Form. A variable
        /// declared with a derived form type is rejected at compile time until it is first copied
        /// into a Form variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Frm_Gestion_Impayes(ref Form _Frm)
        {
            // The key is fixed here and does not depend on the runtime type of _Frm, so whatever
            // form is passed gets the texts stored under "Frm_Gestion_Impayes".
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Frm_Gestion_Impayes");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Frm_MAJ_disponibles(ref Frm_MAJ_disponibles _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Frm_MAJ_disponibles");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Frm_Presentation(ref Frm_Presentation _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Frm_Presentation");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Frm_Presentation_About(ref Frm_Presentation_About _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Frm_Presentation_About");
        }

        /// <summary>
        /// Takes a plain Form, like the Frm_Gestion_Impayes method, so the same exact-type ref rule
        /// applies to the caller's variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Frm_Signature_Prop(ref Form _Frm)
        {
            // The key sent is "Frm_Signature_Modifier", not the Signature_Prop suffix of the
            // method name. The form therefore receives the texts stored under that key, and a
            // search for the method name's suffix will not find where this key is used.
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Frm_Signature_Modifier");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Frame_Mini_Clavier_Num(ref Frame_Mini_Clavier_Num _Frm)
        {
            // The parameter type and key start with Frame rather than Frm, and the key still
            // matches the parameter's class name, so the forms and the key space share one naming
            // scheme with several prefixes.
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Frame_Mini_Clavier_Num");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Input_texte_Recherche(ref Input_texte_Recherche _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Input_texte_Recherche");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Input_texte_simple(ref Input_texte_simple _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Input_texte_simple");
        }

        /// <summary>
        /// Uses a Form parameter, so any form instance is accepted at run time. The key decides
        /// which texts are applied: a form passed here gets the "Input_texte_double" entries
        /// whatever its actual class.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Input_texte_double(ref Form _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Input_texte_double");
        }

        /// <summary>
        /// Same Form-typed pattern as the method above, with the key "Input_texte_double_long".
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Input_texte_double_long(ref Form _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Input_texte_double_long");
        }

        /// <summary>
        /// Unlike the methods around it, this name has no Traduction_ prefix, so a search for that
        /// prefix misses it. It still follows the same pattern, sending the key
        /// "Input_texte_double_long_checkbox" for a Form-typed variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Input_texte_double_long_checkbox(ref Form _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Input_texte_double_long_checkbox");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Input_texte_Password(ref Input_texte_Password _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Input_texte_Password");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Input_texte_nombre(ref Input_texte_nombre _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Input_texte_nombre");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Input_texte_size(ref Input_texte_size _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Input_texte_size");
        }

        /// <summary>
        /// A Form-typed entry point. The caller's variable must be declared as Form for the ref
        /// argument to compile, even when the object is a more specific form.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Input_texte_Listebox(ref Form _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Input_texte_Listebox");
        }

        /// <summary>
        /// The declaration wraps over two lines only for length; it takes a single ref parameter
        /// like the others.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Input_texte_Liste_of_String_in_DTGV(
            ref Input_texte_Liste_of_String_in_DTGV _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Input_texte_Liste_of_String_in_DTGV");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Frm_Changer_Langue(ref Frm_Changer_Langue _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Frm_Changer_Langue");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Input_texte_combo(ref Input_texte_combo _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Input_texte_combo");
        }

        /// <summary>
        /// Form-typed like Input_texte_double. The many-choices variant just below has a typed
        /// parameter instead, so the two accept different caller variable declarations.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Input_texte_Choix_multiples(ref Form _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Input_texte_Choix_multiples");
        }

        /// <summary>
        /// Typed with its own class, so a variable declared as Form cannot be passed here without a
        /// cast into a variable of this exact type.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Input_texte_Choix_multiples_nombreux(
            ref Input_texte_Choix_multiples_nombreux _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Input_texte_Choix_multiples_nombreux");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Input_Long_texte_Choix_multiples(
            ref Input_Long_texte_Choix_multiples _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Input_Long_texte_Choix_multiples");
        }

        /// <summary>
        /// A Form-typed entry point under the key "Input_texte". Passing a specialised input form
        /// here applies the "Input_texte" entries, not those of that form's own key.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Input_texte(ref Form _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Input_texte");
        }

        /// <summary>
        /// Two overloads share the name Traduction_Input_date. The compiler picks one from the
        /// declared type of the variable passed: an Input_date variable resolves here and sends
        /// "Input_date", while an Input_date_US variable resolves to the next overload and sends
        /// "Input_date_US". Because ref demands an exact type match, only one overload can ever fit
        /// a given variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Input_date(ref Input_date _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Input_date");
        }

        /// <summary>
        /// This overload is selected for an Input_date_US variable. Its key, "Input_date_US",
        /// differs from the shared method name, so only the argument type shows which key is sent.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Input_date(ref Input_date_US _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Input_date_US");
        }

        /// <summary>
        /// Another Form-typed entry point; the key "Input_Couleur" is what separates it from the
        /// other Form-typed methods that share this signature.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Input_Couleur(ref Form _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Input_Couleur");
        }

        /// <summary>
        /// Form-typed like the methods above. With a plain Form parameter, nothing at compile time
        /// ties the form passed to the key "Frm_Erreur_Version", so the caller chooses the texts by
        /// choosing the method.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Frm_Erreur_Version(ref Form _Frm)
        {
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "Frm_Erreur_Version");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_FrmGestion_Colonnes_DTGV(ref FrmGestion_Colonnes_DTGV _Frm)
        {
            // The key, like the class name, has no underscore between Frm and Gestion, unlike most
            // keys here. A key typed as "Frm_Gestion_Colonnes_DTGV" would not match this one.
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "FrmGestion_Colonnes_DTGV");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_FrameParam_Liste_Colonnes(ref FrameParam_Liste_Colonnes _Frm)
        {
            // This is the last form-taking method. The methods that follow return strings instead
            // of acting on a form.
            C_Langues_Logiciel.Langue_Programme.Traduire(_Frm, "FrameParam_Liste_Colonnes");
        }

        /// <summary>
        /// From here the methods take no form and return a string. They are static and NoInlining
        /// like the form methods above, but none of them calls C_Langues_Logiciel, so the value a
        /// caller gets does not depend on the current Langue_Programme.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Quelle_langue_a_utiliser()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Saisir_MDP_Resposable()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Saisir_MDP_Administrateur()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Saisir_MDP_Parametre()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Attention_vous_allez_effacer_signature_en_cours()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Licence_formation()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Licence_accordee_a()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_A_propos_de()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Info_txt_Reglementaires()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Liste_mises_jour()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_10_min_apres()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Activation_logiciel()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Changer_numer_serie_logiciel()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Activation_Impossible_internet()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Activation_Impossible_Licence_desactivee()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Activation_Impossible_Voir_avec_Service_Com()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Pas_de_mail_en_DEMO()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Logiciel_mail_absennt()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Logiciel_mail_absennt_lancement_MAJ()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Pas_de_RDV_Outlook_en_DEMO()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Logiciel_RDVOutlook_absennt()
        {
            return null;
        }

        /// <summary>
        /// Declared public, unlike the internal methods around it, so code outside this assembly
        /// can also call it. Changing it to internal would break any such caller at compile time.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Logiciel_absennt_Lancer_Telecharhement_annexe()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Logiciel_RDVOutlook_absennt_lancement_MAJ()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Logiciel_Xml_comie_lancement_a_faire(string nom_logiciel)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Pas_Impression_en_DEMO()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Pas_Impression_Piratage()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Logiciel_publipostage_absennt_Lancer_Telecharhement_annexe()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Logiciel_publipostage_absennt_lancement_MAJ()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Logiciel_Pas_acces_modele_en_DEMO()
        {
            return null;
        }

        /// <summary>
        /// Public, so callers outside this assembly can reach it. The similarly named
        /// Traduction_Option_non_dispo_en_DEMO further down is internal and limited to this
        /// assembly.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Operation_non_dispo_en_DEMO()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Logiciel_Pas_acces_modele_LICENCE()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Enter_new_serial_number()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Num_derie_invalide()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Voulez_vous_continuer()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Requete_en_cours()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Conexion_intrenet_necessaire_pour_DMD_Modification()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Conexion_intrenet_non_accessible()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_TORLAVO_COM_Redirection()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Pas_de_devis_en_DEMO()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Adresse_inconnue()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Altitude_inconnue()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Rechercher_Repertoire_modele()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Connexion_impossible_au_serveur_modèles_de_rapports()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Pas_de_MAJ_automatique_modele_rapport()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_MAJ_modele_bloquee_depuis_TORLAVO_COM()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Vous_etes_plus_autorise_MAJ_Modeles()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Verifiez_votre_connexion_internet()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Modeles_erreur_telechargement_liste()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Clavier()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_NumSerie()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Version_Non_Possibles_Voir_Commercial()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Version_Non_Possibles_Payer_MAJ()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Erreur_Licence()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Sociéte_non_Precisee()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Inconnu()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Inconnu_INC()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_de_type()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_de_couleur()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Dossiers()
        {
            return null;
        }

        /// <summary>
        /// Public. Many of the string methods from here to the end are public, so renaming or
        /// removing one can break callers outside this assembly as well as inside it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Selectionnez_votre_choix_dans_liste_ci_dessous()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Erreur_Dossier_483(string chemin_dossier)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Largeur_de_l_onglet()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_colonne_deja_selectionnee(string titre_explicite)
        {
            return null;
        }

        /// <summary>
        /// The country methods from here to Traduction_England are all public and parameterless.
        /// Each returns its string directly, with no lookup keyed on the current language.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Espagne()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_France()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Italy()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Deutschland()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Belgium()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Switzerland()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Canada()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Mexique()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_USA()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_England()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Option_non_dispo_en_DEMO()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Pas_sauvegarde_sur_le_web()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Option_avertissement_MAJ_Info_Parametres_a_faire()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Option_necessite_MAJ()
        {
            return null;
        }

        /// <summary>
        /// The certificate option methods that follow are public. The misspellings in their names
        /// are part of their signatures, so any caller must use these names exactly as written.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Option_cerificat_non_disonibles_demader_devis()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Option_cerificat_supprimer()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Option_cerificat_ajouter()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Option_cerificat_notices()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Option_cerificat_Titre()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Option_cerificat_Mettre_a_jour()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Option_cerificat_Revenir_certificat_defaut()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Code_Exclus()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Mot_de_passe_faux()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Commander_MAJ()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_MAJ_Expiere_avertissement()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Modeles_a_supprimer()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_entrez_la_reference()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Ce_Certif_nonvalide()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_le_Certif_correctement_importe()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_ce_Cerfif_nonvalide_internet()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_DEFAUT_Pied_de_Page()
        {
            return null;
        }

        /// <summary>
        /// The only method here with an int parameter. Like the other string methods, it returns
        /// its value directly, without calling C_Langues_Logiciel.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Deja_ouvert_x_fois(int nb_process)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Exportation_terminee()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Parametres_envoie_mail_sujet()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Parametres_envoie_mail_body()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Exportation_erreur()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Mot_clef_Surface_au_sol()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Impaye()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Link_Torlavo_devis()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Link_Torlavo_conditions_generales()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Txt_Missions_Autres_Critere1()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Txt_Missions_Autres_Critere2()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Txt_Missions_Autres_Critere3()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Txt_Missions_Autres_Critere4()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Txt_Missions_Autres_Critere5()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_AAAA()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_AA_imo()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_DE_AA()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_FA_AA()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_zpso_prefixe()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_mpsca_prefixe()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Photos_prefixe()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Legende_Amiante_AB()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Legende_Amiante_A()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Prelevements_prefixe()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Croquis_point_prefixe()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Certificat_sera_genere_avec_informations_proprietaire_licence()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_La_reference_communiquer_votre_confrere_est_crt()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Nom_column_exporter(string nom)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Releve_de_mesures()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_Releve_Plan()
        {
            return null;
        }

        /// <summary>
        /// The last member of the module. Like every string method above it, it is static,
        /// parameterless and NoInlining, and makes no call into C_Langues_Logiciel.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Traduction_PresonaliserTailleFenetreSET()
        {
            return null;
        }
    }
}
