/*
 * Holds the settings of one heat emitter as a set of string values. Each public property reads and
 * writes its own private field with no parsing, validation or cross-checks, so years, numbers and
 * yes/no flags stay as text. Any conversion is left to the code that reads them.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// None of the fields has an initializer, so every property returns null until it is assigned.
    /// Null and an empty string are therefore different states, and callers may need to handle each
    /// one.
    /// </summary>
    public class C_DPE2020_Chauffage_details_Emeteur
    {
        #region Propriétés
        private string _enum_type_emission_ditribution_id;
        private string _enum_temp_distribution_ch_id;
        private string _emetteur_emetteurs_eau_index;
        /// <summary>
        /// suface_auto, suface and suface_Data_pieces are three separate fields. Setting one never
        /// changes the others, so any choice between them is made outside this class.
        /// </summary>
        private string _suface_auto;
        private string _suface;
        private string _suface_Data_pieces;
        private string _basse_ou_moyenne_temperature;
        private string _reseau_distribution_isole;
        /// <summary>
        /// annee_installation and Annee_Installation_estimee are stored independently, and nothing
        /// here keeps them consistent with each other.
        /// </summary>
        private string _annee_installation;
        private string _Annee_Installation_estimee;
        private string _instalation_centrale;
        private string _type_emetteur_a_eau;
        private string _Regul_piece;
        /// <summary>
        /// emetteur_libelle and emetteur_libelle_manuel are independent, so writing one leaves the
        /// other unchanged.
        /// </summary>
        private string _emetteur_libelle;
        private string _emetteur_libelle_manuel;

        public string enum_type_emission_ditribution_id { get => _enum_type_emission_ditribution_id; set => _enum_type_emission_ditribution_id = value; }
        public string enum_temp_distribution_ch_id { get => _enum_temp_distribution_ch_id; set => _enum_temp_distribution_ch_id = value; }
        public string emetteur_emetteurs_eau_index { get => _emetteur_emetteurs_eau_index; set => _emetteur_emetteurs_eau_index = value; }
        public string suface_auto { get => _suface_auto; set => _suface_auto = value; }
        public string suface { get => _suface; set => _suface = value; }
        public string suface_Data_pieces { get => _suface_Data_pieces; set => _suface_Data_pieces = value; }
        public string basse_ou_moyenne_temperature { get => _basse_ou_moyenne_temperature; set => _basse_ou_moyenne_temperature = value; }
        public string reseau_distribution_isole { get => _reseau_distribution_isole; set => _reseau_distribution_isole = value; }
        public string annee_installation { get => _annee_installation; set => _annee_installation = value; }
        public string Annee_Installation_estimee { get => _Annee_Installation_estimee; set => _Annee_Installation_estimee = value; }
        public string instalation_centrale { get => _instalation_centrale; set => _instalation_centrale = value; }
        public string type_emetteur_a_eau { get => _type_emetteur_a_eau; set => _type_emetteur_a_eau = value; }
        public string Regul_piece { get => _Regul_piece; set => _Regul_piece = value; }
        public string emetteur_libelle { get => _emetteur_libelle; set => _emetteur_libelle = value; }
        public string emetteur_libelle_manuel { get => _emetteur_libelle_manuel; set => _emetteur_libelle_manuel = value; }
        #endregion
    }
}
