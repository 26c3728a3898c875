/*
 * Document helpers used around printing, sharing one static index-to-mission map.
 * Creer_document_a_generer builds the document to fill: it copies the model file to the
 * destination path, creating the folder first, and records that path on the model object when one
 * is given. The other members take file paths, Word variable names or model objects as parameters,
 * and some return their result through ref strings.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.lib.Impression
{
    internal static class Mdl_Impression_diverses
    {
        /// <summary>
        /// Static map from an int index to a string, null until something assigns it.
        /// </summary>
        private static Dictionary<int, string> _missions_par_index;

        private static void LogFeatureUsage_Modele_Imprime(string _Fichier_source_modele, Torlavo.Fonction_Communes.C_Modeles _modele)
        {
        }

        private static string Missions_Du_Modele(Torlavo.Fonction_Communes.C_Modeles _modele)
        {
            return null;
        }

        public static bool Creer_document_a_generer(string _Fichier_source_modele, ref string _Fichier_destination_modele, bool champs_terrain, Torlavo.Fonction_Communes.C_Modeles _modele = null)
        {
            // The document starts as a copy of its model, in the dossier's folder; false when the model is missing.
            if (!System.IO.File.Exists(_Fichier_source_modele)) return false;
            // GetDirectoryName gives the dossier folder, for example C:\Clients\12 for
            // C:\Clients\12\rapport.docx. CreateDirectory does nothing when that folder already
            // exists, and without it Copy would throw on a missing folder.
            System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(_Fichier_destination_modele));
            // Overwrite is true, so an earlier generated document with the same name is replaced
            // instead of making Copy throw.
            System.IO.File.Copy(_Fichier_source_modele, _Fichier_destination_modele, true);
            // Storing the destination lets later steps reach the generated file through the model;
            // with the default null model this step is skipped.
            if (_modele != null) _modele.Info_Nom_fichier_genere = _Fichier_destination_modele;
            return true;
        }

        public static bool StopImpression()
        {
            // As written it answers true on every call.
            return true;
        }

        public static void Fn_Ouvrir_document_word_ooo(string _Fichier_source)
        {
        }

        public static void Fn_Ouvrir_document_word_ooo_et_imprimer(System.Collections.Generic.List<Torlavo.Fonction_Communes.C_Document> lstfichiers, bool hide)
        {
        }

        public static void Fn_Converir_Fichier_Doc_en_Docx(string _nom_fichier_origine, string _nom_fichier_destination, bool Interdire_TORLAVO_Docx)
        {
        }

        public static void AfficherImpression_Word()
        {
        }

        public static void MasquerImpression_Word()
        {
        }

        internal static void AmmeliorationRenduNomFinal(string Modele_DTT, string fin_nom_modeles, ref string Fichier_destination_modele, ref string Fichier_source_modele, string module_annexe, string nom_dessin_a_sauvegerder, string Modele_DTT_temp, string modules_choisis, string Num_devis_Numero)
        {
        }

        internal static string filtrer_les_x(string champs_a_verifier)
        {
            return null;
        }

        internal static void Ref_Impression_Rapport_RemplacerMot(string variable_Word, string variable_VB, bool _Pas_d_initialisation_contenue = false, bool _Pas_forcer_le_remplacement = false, bool caseSensitive = false)
        {
        }
    }
}
