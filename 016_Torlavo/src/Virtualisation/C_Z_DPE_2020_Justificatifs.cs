/*
 * Describes one supporting-document entry as strings plus one object reference. Public fields hold
 * working values and a link to a C_DPE2020_Justificatifs record, while the properties wrap private
 * fields with a plain get and set. No member computes, parses or validates anything, and none
 * writes to another member. Keeping the working values in step with the stored ones is therefore
 * up to the callers.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_DPE_2020_Justificatifs
    {
        /// <summary>
        /// The z_temp_value_ members are public fields, not properties. They are separate from
        /// enum_origine_donnee_id, valeur and valeur_si_par_defaut further down, and assigning one
        /// side never updates the other.
        /// </summary>
        public string z_temp_value_enum_origine_donnee_id;
        public string z_temp_value_valeur;
        public string z_temp_value_valeur_si_par_defaut;
        /// <summary>
        /// This reference to a C_DPE2020_Justificatifs object starts as null, and this class never
        /// assigns it. Callers must set it before reading through it.
        /// </summary>
        public C_DPE2020_Justificatifs bdd_data;

        #region Propriétés
        /// <summary>
        /// The bdd_ fields and the component key and title are all plain text. Flags such as
        /// bdd_IsBoolean, bdd_visible, bdd_imprimer and bdd_supp_si_vide are not converted to bool
        /// here, so what they mean depends on the string the reader compares them against.
        /// </summary>
        private string _bdd_id;
        private string _bdd_trie;
        private string _bdd_trie_composants;
        private string _bdd_liste_origine_donnee_id;
        private string _bdd_Document_Autorises;
        private string _bdd_methode;
        private string _enum_type_justificatif_id;
        private string _bdd_IsBoolean;
        private string _bdd_suffix;
        private string _bdd_data_spe;
        private string _bdd_visible;
        private string _bdd_imprimer;
        private string _bdd_supp_si_vide;
        private string _clef_Composant;
        private string _titre_Composant;
        private string _bdd_Elements;
        private string _bdd_SousCategorie;

        /// <summary>
        /// These fields also start as null. fichier, valeur and the other setters accept any
        /// string, including an empty one, without checks.
        /// </summary>
        private string _nom_propriete;
        private string _nom_client;
        private string _enum_origine_donnee_id;
        private string _utilisation;
        private string _fichier;
        private string _valeur;
        private string _valeur_si_par_defaut;

        public string bdd_id { get => _bdd_id; set => _bdd_id = value; }
        public string bdd_trie { get => _bdd_trie; set => _bdd_trie = value; }
        public string bdd_trie_composants { get => _bdd_trie_composants; set => _bdd_trie_composants = value; }
        public string bdd_liste_origine_donnee_id { get => _bdd_liste_origine_donnee_id; set => _bdd_liste_origine_donnee_id = value; }
        public string bdd_Document_Autorises { get => _bdd_Document_Autorises; set => _bdd_Document_Autorises = value; }
        public string bdd_methode { get => _bdd_methode; set => _bdd_methode = value; }
        public string enum_type_justificatif_id { get => _enum_type_justificatif_id; set => _enum_type_justificatif_id = value; }
        public string bdd_IsBoolean { get => _bdd_IsBoolean; set => _bdd_IsBoolean = value; }
        public string bdd_suffix { get => _bdd_suffix; set => _bdd_suffix = value; }
        public string bdd_data_spe { get => _bdd_data_spe; set => _bdd_data_spe = value; }
        public string bdd_visible { get => _bdd_visible; set => _bdd_visible = value; }
        public string bdd_imprimer { get => _bdd_imprimer; set => _bdd_imprimer = value; }
        public string bdd_supp_si_vide { get => _bdd_supp_si_vide; set => _bdd_supp_si_vide = value; }
        public string clef_Composant { get => _clef_Composant; set => _clef_Composant = value; }
        public string titre_Composant { get => _titre_Composant; set => _titre_Composant = value; }
        public string bdd_Elements { get => _bdd_Elements; set => _bdd_Elements = value; }
        public string bdd_SousCategorie { get => _bdd_SousCategorie; set => _bdd_SousCategorie = value; }
        public string nom_propriete { get => _nom_propriete; set => _nom_propriete = value; }
        public string nom_client { get => _nom_client; set => _nom_client = value; }
        public string enum_origine_donnee_id { get => _enum_origine_donnee_id; set => _enum_origine_donnee_id = value; }
        public string utilisation { get => _utilisation; set => _utilisation = value; }
        public string fichier { get => _fichier; set => _fichier = value; }
        public string valeur { get => _valeur; set => _valeur = value; }
        public string valeur_si_par_defaut { get => _valeur_si_par_defaut; set => _valeur_si_par_defaut = value; }
        #endregion
    }
}
