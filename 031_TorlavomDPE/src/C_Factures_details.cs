/*
 * Holds one set of text values as a plain record: each private string field sits behind a public
 * property whose getter returns it and whose setter overwrites it, with no checks, conversion or
 * side effects. No constructor or initializer is declared, so every field starts as null until
 * assigned. Values that share a prefix, such as the Cmb_facture_Usages group or the numbered
 * Txt_annee fields, are stored independently. The class never derives one from another, so the
 * code that fills or reads it decides how they relate.
 */
#region Espace de noms
using System.Xml.Serialization;
using System.Drawing.Imaging;
using System.Windows.Forms;
#endregion
namespace Torlavo.mDPE
{
    /// <summary>
    /// Declared internal, so only code in the same assembly can create or read it; it has no base
    /// class beyond object and no methods besides its property accessors.
    /// </summary>
    internal class C_Factures_details
    {
        private string _verif_icone;

        /// <summary>
        /// Cmb_facture_Usages and its four suffixed siblings below are separate fields; setting
        /// this one leaves _txt, _type_facture, _valeur_usage and _valeur_energie untouched, so
        /// older values stay unless each is reassigned.
        /// </summary>
        private string _Cmb_facture_Usages;

        private string _Cmb_facture_Usages_txt;

        private string _Cmb_facture_Usages_type_facture;

        private string _Cmb_facture_Usages_valeur_usage;

        private string _Cmb_facture_Usages_valeur_energie;

        /// <summary>
        /// Like the Usages group, the Energies value and its _txt and _ADEME companions are stored
        /// apart and not kept in step by this class.
        /// </summary>
        private string _Cmb_facture_Energies;

        private string _Cmb_facture_Energies_txt;

        private string _Cmb_facture_Energies_ADEME;

        private string _Cmb_Reseau_de_chaleur;

        private string _Cmb_Reseau_de_chaleur_nom_donnee;

        private string _Cmb_Reseau_de_chaleur_valeur;

        private string _Cmb_date_facture;

        /// <summary>
        /// Stored as a string rather than a bool, so any text, including null or empty, is accepted
        /// and its meaning is left to whoever reads it; the same holds for _Chk_ENR.
        /// </summary>
        private string _Chk_collectif;

        private string _Chk_ENR;

        /// <summary>
        /// The three numbered year fields and the three numbered cost fields below are independent
        /// slots; the class does not require that a filled year has a matching cost.
        /// </summary>
        private string _Txt_annee_1;

        private string _Txt_annee_2;

        private string _Txt_annee_3;

        private string _Txt_cout_annee_1;

        private string _Txt_cout_annee_2;

        private string _Txt_cout_annee_3;

        /// <summary>
        /// Kept as its own field: nothing here computes it from the numbered values, so it holds
        /// only what was last assigned, even after those values change.
        /// </summary>
        private string _Txt_annee_moyen;

        /// <summary>
        /// _Txt_tantieme_lot and _Txt_tantieme_copro are plain text with no parsing, so any numeric
        /// use of them happens outside this class and must cope with null, empty or non-numeric
        /// text.
        /// </summary>
        private string _Txt_tantieme_lot;

        private string _Txt_tantieme_copro;

        private string _Valeur_PCS;

        private string _Cmb_Abonnements_clef_code_composant;

        private string _Cmb_Type_Chauffage_energie;

        private string _Zones_homogenes_alimentees;

        /// <summary>
        /// _Txt_Surface and _Txt_Surface_visible are two unrelated fields; assigning one does not
        /// copy into or clear the other.
        /// </summary>
        private string _Txt_Surface;

        private string _Txt_Surface_visible;

        public string verif_icone
        {
            get { return _verif_icone; }
            set { _verif_icone = value; }
        }

        public string Cmb_facture_Usages
        {
            get { return _Cmb_facture_Usages; }
            set { _Cmb_facture_Usages = value; }
        }

        public string Cmb_facture_Usages_txt
        {
            get { return _Cmb_facture_Usages_txt; }
            set { _Cmb_facture_Usages_txt = value; }
        }

        public string Cmb_facture_Usages_type_facture
        {
            get { return _Cmb_facture_Usages_type_facture; }
            set { _Cmb_facture_Usages_type_facture = value; }
        }

        public string Cmb_facture_Usages_valeur_usage
        {
            get { return _Cmb_facture_Usages_valeur_usage; }
            set { _Cmb_facture_Usages_valeur_usage = value; }
        }

        public string Cmb_facture_Usages_valeur_energie
        {
            get { return _Cmb_facture_Usages_valeur_energie; }
            set { _Cmb_facture_Usages_valeur_energie = value; }
        }

        public string Cmb_facture_Energies
        {
            get { return _Cmb_facture_Energies; }
            set { _Cmb_facture_Energies = value; }
        }

        public string Cmb_facture_Energies_txt
        {
            get { return _Cmb_facture_Energies_txt; }
            set { _Cmb_facture_Energies_txt = value; }
        }

        public string Cmb_facture_Energies_ADEME
        {
            get { return _Cmb_facture_Energies_ADEME; }
            set { _Cmb_facture_Energies_ADEME = value; }
        }

        public string Cmb_Reseau_de_chaleur
        {
            get { return _Cmb_Reseau_de_chaleur; }
            set { _Cmb_Reseau_de_chaleur = value; }
        }

        public string Cmb_Reseau_de_chaleur_nom_donnee
        {
            get { return _Cmb_Reseau_de_chaleur_nom_donnee; }
            set { _Cmb_Reseau_de_chaleur_nom_donnee = value; }
        }

        public string Cmb_Reseau_de_chaleur_valeur
        {
            get { return _Cmb_Reseau_de_chaleur_valeur; }
            set { _Cmb_Reseau_de_chaleur_valeur = value; }
        }

        public string Cmb_date_facture
        {
            get { return _Cmb_date_facture; }
            set { _Cmb_date_facture = value; }
        }

        public string Chk_collectif
        {
            get { return _Chk_collectif; }
            set { _Chk_collectif = value; }
        }

        public string Chk_ENR
        {
            get { return _Chk_ENR; }
            set { _Chk_ENR = value; }
        }

        public string Txt_annee_1
        {
            get { return _Txt_annee_1; }
            set { _Txt_annee_1 = value; }
        }

        public string Txt_annee_2
        {
            get { return _Txt_annee_2; }
            set { _Txt_annee_2 = value; }
        }

        public string Txt_annee_3
        {
            get { return _Txt_annee_3; }
            set { _Txt_annee_3 = value; }
        }

        public string Txt_cout_annee_1
        {
            get { return _Txt_cout_annee_1; }
            set { _Txt_cout_annee_1 = value; }
        }

        public string Txt_cout_annee_2
        {
            get { return _Txt_cout_annee_2; }
            set { _Txt_cout_annee_2 = value; }
        }

        public string Txt_cout_annee_3
        {
            get { return _Txt_cout_annee_3; }
            set { _Txt_cout_annee_3 = value; }
        }

        public string Txt_annee_moyen
        {
            get { return _Txt_annee_moyen; }
            set { _Txt_annee_moyen = value; }
        }

        public string Txt_tantieme_lot
        {
            get { return _Txt_tantieme_lot; }
            set { _Txt_tantieme_lot = value; }
        }

        public string Txt_tantieme_copro
        {
            get { return _Txt_tantieme_copro; }
            set { _Txt_tantieme_copro = value; }
        }

        public string Valeur_PCS
        {
            get { return _Valeur_PCS; }
            set { _Valeur_PCS = value; }
        }

        public string Cmb_Abonnements_clef_code_composant
        {
            get { return _Cmb_Abonnements_clef_code_composant; }
            set { _Cmb_Abonnements_clef_code_composant = value; }
        }

        public string Cmb_Type_Chauffage_energie
        {
            get { return _Cmb_Type_Chauffage_energie; }
            set { _Cmb_Type_Chauffage_energie = value; }
        }

        public string Zones_homogenes_alimentees
        {
            get { return _Zones_homogenes_alimentees; }
            set { _Zones_homogenes_alimentees = value; }
        }

        public string Txt_Surface
        {
            get { return _Txt_Surface; }
            set { _Txt_Surface = value; }
        }

        public string Txt_Surface_visible
        {
            get { return _Txt_Surface_visible; }
            set { _Txt_Surface_visible = value; }
        }
    }
}
