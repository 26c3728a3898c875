/*
 * Describes one measuring device as a set of string properties, each passed straight through to
 * its own private field with no validation or defaults. The properties cover identity (id, num,
 * nom, modele, num_serie, fabricant), the source it carries (type, date, activity), its precision,
 * ASN data (number, start and end dates, holder) and calibration and conformity records.
 * Liste_Donnees_Appareils_CREP holds a shared static list of these objects.
 */
namespace Torlavo.Virtualisation
{
    public class C_Donnees_Appareils_CREP
    {
        /// <summary>
        /// id and num are two separate identifiers; nothing here keeps them unique or ties one to
        /// the other.
        /// </summary>
        private string _id;
        public string id
        {
            get { return _id; }
            set { _id = value; }
        }
        private string _num;
        public string num
        {
            get { return _num; }
            set { _num = value; }
        }
        private string _nom;
        public string nom
        {
            get { return _nom; }
            set { _nom = value; }
        }
        private string _modele;
        public string modele
        {
            get { return _modele; }
            set { _modele = value; }
        }
        private string _type_source;
        public string type_source
        {
            get { return _type_source; }
            set { _type_source = value; }
        }
        private string _num_serie;
        public string num_serie
        {
            get { return _num_serie; }
            set { _num_serie = value; }
        }
        /// <summary>
        /// Source date and activity are free text; any unit or date format is decided by the code
        /// that fills them.
        /// </summary>
        private string _date_source;
        public string date_source
        {
            get { return _date_source; }
            set { _date_source = value; }
        }
        private string _activite_source;
        public string activite_source
        {
            get { return _activite_source; }
            set { _activite_source = value; }
        }
        private string _precision_appareil;
        public string precision_appareil
        {
            get { return _precision_appareil; }
            set { _precision_appareil = value; }
        }
        private string _ASN_num;
        public string ASN_num
        {
            get { return _ASN_num; }
            set { _ASN_num = value; }
        }
        /// <summary>
        /// Start and end dates are independent strings, so an end date earlier than the start, or
        /// one left null, is accepted.
        /// </summary>
        private string _ASN_date;
        public string ASN_date
        {
            get { return _ASN_date; }
            set { _ASN_date = value; }
        }
        private string _ASN_fin_date;
        public string ASN_fin_date
        {
            get { return _ASN_fin_date; }
            set { _ASN_fin_date = value; }
        }
        private string _ASN_titulaire;
        public string ASN_titulaire
        {
            get { return _ASN_titulaire; }
            set { _ASN_titulaire = value; }
        }
        private string _fabricant;
        public string fabricant
        {
            get { return _fabricant; }
            set { _fabricant = value; }
        }
        private string _Etalon;
        public string Etalon
        {
            get { return _Etalon; }
            set { _Etalon = value; }
        }
        private string _Attestation;
        public string Attestation
        {
            get { return _Attestation; }
            set { _Attestation = value; }
        }
        /// <summary>
        /// The check date and its attestation are set separately, so either can be present without
        /// the other.
        /// </summary>
        private string _Date_Verif_Conformite_Performance;
        public string Date_Verif_Conformite_Performance
        {
            get { return _Date_Verif_Conformite_Performance; }
            set { _Date_Verif_Conformite_Performance = value; }
        }
        private string _Attestation_Conformite_Performance;
        public string Attestation_Conformite_Performance
        {
            get { return _Attestation_Conformite_Performance; }
            set { _Attestation_Conformite_Performance = value; }
        }
    }
}
