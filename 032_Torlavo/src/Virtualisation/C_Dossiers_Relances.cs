/*
 * Holds the values for one reminder record as plain strings, one property for each private field,
 * with no conversion or validation. Numbers, addresses, dates and amounts are kept exactly as the
 * caller sets them. Every property starts out null and stays null until it is assigned.
 */
namespace Torlavo.Virtualisation
{
    internal class C_Dossiers_Relances
    {

        #region Champs
        /// <summary>
        /// Fields named like dates (Facture_date, Echeance_facture) and amounts (Montant_due, TTC)
        /// are strings. They keep whatever text format the caller supplied, so they must be parsed
        /// before they are compared or summed.
        /// </summary>
        private string _id;
        private string _Num_relance;
        private string _Nom_relance;
        private string _Date_BugVB;
        private string _num_facture;
        private string _Adresse_relance;
        private string _Num_devis;
        private string _num_dossier;
        private string _Nom_donneur_ordre;
        private string _Nom_proprietaire;
        private string _Bien_Adresse;
        private string _Bien_CP;
        private string _Bien_Ville;
        private string _Facture_date;
        private string _Echeance_facture;
        private string _Montant_due;
        private string _TTC;
        #endregion

        /// <summary>
        /// Creates a record with every property null; callers fill it one property at a time.
        /// </summary>
        public C_Dossiers_Relances()
        { }

        #region Propriétés

        /// <summary>
        /// Property names mix casing (id, num_facture, num_dossier). C# is case-sensitive, so any
        /// lookup by name must use them exactly as written.
        /// </summary>
        public string id
        {
            get { return _id; }
            set { _id = value; }
        }

        public string Num_relance
        {
            get { return _Num_relance; }
            set { _Num_relance = value; }
        }

        public string Nom_relance
        { 
            get { return _Nom_relance; }
            set { _Nom_relance = value; }
        }

        /// <summary>
        /// Stored as given, like every other property here; no date parsing takes place.
        /// </summary>
        public string Date_BugVB
        {
            get { return _Date_BugVB; }
            set { _Date_BugVB = value; }
        }

        public string num_facture
        {
            get { return _num_facture; }
            set { _num_facture = value; }
        }

        public string Adresse_relance
        {
            get { return _Adresse_relance; }
            set { _Adresse_relance = value; }
        }

        public string Num_devis
        {
            get { return _Num_devis; }
            set { _Num_devis = value; }
        }

        public string num_dossier
        {
            get { return _num_dossier; }
            set { _num_dossier = value; }
        }

        public string Nom_donneur_ordre
        {
            get { return _Nom_donneur_ordre; }
            set { _Nom_donneur_ordre = value; }
        }

        public string Nom_proprietaire
        {
            get { return _Nom_proprietaire; }
            set { _Nom_proprietaire = value; }
        }

        public string Bien_Adresse
        {
            get { return _Bien_Adresse; }
            set { _Bien_Adresse = value; }
        }

        public string Bien_CP
        {
            get { return _Bien_CP; }
            set { _Bien_CP = value;}
        }

        public string Bien_Ville
        {
            get { return _Bien_Ville; }
            set { _Bien_Ville = value; }
        }

        public string Facture_date
        {
            get { return _Facture_date; }
            set { _Facture_date = value; }
        }

        public string Echeance_facture
        {
            get { return _Echeance_facture; }
            set { _Echeance_facture = value; }
        }

        /// <summary>
        /// An empty string and null are both kept as they are; the setter does no trimming or
        /// defaulting.
        /// </summary>
        public string Montant_due
        {
            get { return _Montant_due; }
            set { _Montant_due = value; }
        }

        public string TTC
        {
            get { return _TTC; }
            set { _TTC = value; }
        }

        #endregion
    }
}
