/*
 * Holds fifteen text values for one record: a ClefComposantBatiment string, eight Generale entries
 * and six numbered Complementaire entries. Each value sits in a field that starts empty, behind a
 * property that reads and writes it directly.
 */
using System.Data.OleDb;

namespace Torlavo.Virtualisation
{
    public class C_Z_Climatisation_Recommandations
    {
        private string _ClefComposantBatiment = "";
        /// <summary>
        /// The Generale fields are independent of one another, so setting one does not clear or
        /// change any other.
        /// </summary>
        private string _Generale_Documentation = "";
        private string _Generale_EquipementClim = "";
        private string _Generale_ReseauDistrib = "";
        private string _Generale_Systeme_Centrales = "";
        private string _Generale_Systeme_Locaux = "";
        private string _Generale_EntreesAir = "";
        private string _Generale_Reglages = "";
        private string _Generale_Ameliorations = "";
        /// <summary>
        /// The Complementaire entries are six separate fields rather than a collection, so a
        /// seventh entry would need a new field and property here.
        /// </summary>
        private string _Complementaire_1 = "";
        private string _Complementaire_2 = "";
        private string _Complementaire_3 = "";
        private string _Complementaire_4 = "";
        private string _Complementaire_5 = "";
        private string _Complementaire_6 = "";

        /// <summary>
        /// None of these properties validate or trim. An unset entry reads back as an empty string,
        /// and the class does not record whether a value was ever assigned.
        /// </summary>
        public string ClefComposantBatiment { get => _ClefComposantBatiment; set => _ClefComposantBatiment = value; }
        public string Generale_Documentation { get => _Generale_Documentation; set => _Generale_Documentation = value; }
        public string Generale_EquipementClim { get => _Generale_EquipementClim; set => _Generale_EquipementClim = value; }
        public string Generale_ReseauDistrib { get => _Generale_ReseauDistrib; set => _Generale_ReseauDistrib = value; }
        public string Generale_Systeme_Centrales { get => _Generale_Systeme_Centrales; set => _Generale_Systeme_Centrales = value; }
        public string Generale_Systeme_Locaux { get => _Generale_Systeme_Locaux; set => _Generale_Systeme_Locaux = value; }
        public string Generale_EntreesAir { get => _Generale_EntreesAir; set => _Generale_EntreesAir = value; }
        public string Generale_Reglages { get => _Generale_Reglages; set => _Generale_Reglages = value; }
        public string Generale_Ameliorations { get => _Generale_Ameliorations; set => _Generale_Ameliorations = value; }
        public string Complementaire_1 { get => _Complementaire_1; set => _Complementaire_1 = value; }
        public string Complementaire_2 { get => _Complementaire_2; set => _Complementaire_2 = value; }
        public string Complementaire_3 { get => _Complementaire_3; set => _Complementaire_3 = value; }
        public string Complementaire_4 { get => _Complementaire_4; set => _Complementaire_4 = value; }
        public string Complementaire_5 { get => _Complementaire_5; set => _Complementaire_5 = value; }
        public string Complementaire_6 { get => _Complementaire_6; set => _Complementaire_6 = value; }
    }
}
