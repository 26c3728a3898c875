/*
 * Holds a flat set of string values, each stored in a private backing field and exposed through a
 * get/set property with no validation or conversion. Nothing in the class reads, combines or
 * checks these values, so every property is null until a caller assigns it.
 */
namespace Torlavo.Virtualisation
{
    public class C_DPE2020_Justificatifs
    {
        /// <summary>
        /// The backing fields are plain strings that start as null, so a consumer that reads a
        /// property before it is set gets null, not an empty string.
        /// </summary>
        string _bdd_Elements;
        public string bdd_Elements { get => _bdd_Elements; set => _bdd_Elements = value; }

        string _bdd_SousCategorie;
        public string bdd_SousCategorie { get => _bdd_SousCategorie; set => _bdd_SousCategorie = value; }

        string _Client_name;
        public string Client_name { get => _Client_name; set => _Client_name = value; }

        string _Property_name;
        public string Property_name { get => _Property_name; set => _Property_name = value; }

        string _bdd_id;
        public string bdd_id { get => _bdd_id; set => _bdd_id = value; }

        string _bdd_trie_composants;
        public string bdd_trie_composants { get => _bdd_trie_composants; set => _bdd_trie_composants = value; }

        string _bdd_trie;
        public string bdd_trie { get => _bdd_trie; set => _bdd_trie = value; }

        string _bdd_liste_origine_donnee_id;

        public string bdd_liste_origine_donnee_id { get => _bdd_liste_origine_donnee_id; set => _bdd_liste_origine_donnee_id = value; }

        string _bdd_Document_Autorises;

        public string bdd_Document_Autorises { get => _bdd_Document_Autorises; set => _bdd_Document_Autorises = value; }

        string _bdd_methode;
        public string bdd_methode { get => _bdd_methode; set => _bdd_methode = value; }

        /// <summary>
        /// Kept as a string despite its name, and nothing here parses it, so the code that reads it
        /// decides which text counts as true.
        /// </summary>
        string _bdd_IsBoolean;
        public string bdd_IsBoolean { get => _bdd_IsBoolean; set => _bdd_IsBoolean = value; }

        string _bdd_suffix;

        public string bdd_suffix { get => _bdd_suffix; set => _bdd_suffix = value; }

        string _bdd_data_spe;

        public string bdd_data_spe { get => _bdd_data_spe; set => _bdd_data_spe = value; }

        string _bdd_visible;

        public string bdd_visible { get => _bdd_visible; set => _bdd_visible = value; }

        string _bdd_imprimer;

        public string bdd_imprimer { get => _bdd_imprimer; set => _bdd_imprimer = value; }

        /// <summary>
        /// Like its neighbours, this is stored exactly as given; no rule here removes or hides
        /// anything when a value is empty.
        /// </summary>
        string _bdd_supp_si_vide;


        public string bdd_supp_si_vide { get => _bdd_supp_si_vide; set => _bdd_supp_si_vide = value; }
    }
}
