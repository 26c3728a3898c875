/*
 * Carries one subscription record for a DPE file as a flat set of string properties, each backed
 * by a private field with no conversion or checks. Prices, powers, quantities and shares are all
 * kept as text, so any caller that computes with them must parse them and handle null, since every
 * field starts null. Several values come in pairs, a standard one and a _manuel one, and the class
 * itself never chooses between them.
 */
using Torlavo.Virtualisation;

namespace Torlavo.mDPE
{
    class C_Z_Dossier_DPE_Abonnements
    {
        /// <summary>
        /// These are descriptive values of the record; Annee and Puissance are stored as text, not
        /// numbers.
        /// </summary>
        private string _Libelle;
        private string _Annee;
        private string _Nom;
        private string _Puissance;
        private string _XML;

        /// <summary>
        /// Clef is the record's key as a string; nothing here checks that it is set or unique.
        /// </summary>
        private string _Clef;

        /// <summary>
        /// Two separate tariff references are stored side by side, with no link between them
        /// enforced here.
        /// </summary>
        private string _Tarif_Gouv;
        private string _Tarif_Gouv_ADEME;

        private string _Energie;
        private string _Abonnement;

        /// <summary>
        /// Consumption and subscription prices are held as text; Tarif_Abonnement_Variable has no
        /// _manuel counterpart, unlike the other four.
        /// </summary>
        private string _Tarif_Conso_HPleine;
        private string _Tarif_Conso_HClose;
        private string _Tarif_Conso_Clim;
        private string _Tarif_Abonnement;
        private string _Tarif_Abonnement_Variable;

        /// <summary>
        /// Collectif and A_Comptabiliser are strings rather than bools, so tests on them compare
        /// text; Quantite and both Tantieme values also need parsing before any arithmetic.
        /// </summary>
        private string _Collectif;
        private string _Quantite;
        private string _Tantieme_copro;
        private string _Tantieme_bien;
        private string _A_Comptabiliser;

        /// <summary>
        /// This group key is held alongside Clef, and the two are independent strings.
        /// </summary>
        private string _Clef_groupe_composant;

        /// <summary>
        /// This is the manual counterpart of Abonnement; like the _manuel fields below, it sits
        /// next to the standard value and neither one overrides the other in this class.
        /// </summary>
        private string _Abonnement_manuel;

        private string _Tarif_Conso_HPleine_manuel;
        private string _Tarif_Conso_HClose_manuel;
        private string _Tarif_Conso_Clim_manuel;
        private string _Tarif_Abonnement_manuel;
        private string _Puissance_manuel;

        /// <summary>
        /// The parameterless constructor leaves every field null.
        /// </summary>
        public C_Z_Dossier_DPE_Abonnements()
        {

        }

        public C_Z_Dossier_DPE_Abonnements(C_Z_Dossier_DPE_Abonnements _C_Z_Dossier_DPE_Abonnements)
        {

        }

        public string Libelle
        {
            get { return _Libelle; }
            set { _Libelle = value; }
        }

        public string Annee
        {
            get { return _Annee; }
            set { _Annee = value; }
        }

        public string Nom
        {
            get { return _Nom; }
            set { _Nom = value; }
        }

        public string Puissance
        {
            get { return _Puissance; }
            set { _Puissance = value; }
        }

        public string XML
        {
            get { return _XML; }
            set { _XML = value; }
        }

        public string Clef
        {
            get { return _Clef; }
            set { _Clef = value; }
        }

        public string Tarif_Gouv
        {
            get { return _Tarif_Gouv; }
            set { _Tarif_Gouv = value; }
        }

        public string Tarif_Gouv_ADEME
        {
            get { return _Tarif_Gouv_ADEME; }
            set { _Tarif_Gouv_ADEME = value; }
        }

        public string Energie
        {
            get { return _Energie; }
            set { _Energie = value; }
        }

        public string Abonnement
        {
            get { return _Abonnement; }
            set { _Abonnement = value; }
        }

        public string Tarif_Conso_HPleine
        {
            get { return _Tarif_Conso_HPleine; }
            set { _Tarif_Conso_HPleine = value; }
        }

        public string Tarif_Conso_HClose
        {
            get { return _Tarif_Conso_HClose; }
            set { _Tarif_Conso_HClose = value; }
        }

        public string Tarif_Conso_Clim
        {
            get { return _Tarif_Conso_Clim; }
            set { _Tarif_Conso_Clim = value; }
        }

        public string Tarif_Abonnement
        {
            get { return _Tarif_Abonnement; }
            set { _Tarif_Abonnement = value; }
        }

        public string Tarif_Abonnement_Variable
        {
            get { return _Tarif_Abonnement_Variable; }
            set { _Tarif_Abonnement_Variable = value; }
        }

        public string Collectif
        {
            get { return _Collectif; }
            set { _Collectif = value; }
        }

        public string Quantite
        {
            get { return _Quantite; }
            set { _Quantite = value; }
        }

        public string Tantieme_copro
        {
            get { return _Tantieme_copro; }
            set { _Tantieme_copro = value; }
        }

        public string Tantieme_bien
        {
            get { return _Tantieme_bien; }
            set { _Tantieme_bien = value; }
        }


        public string A_Comptabiliser
        {
            get { return _A_Comptabiliser; }
            set { _A_Comptabiliser = value; }
        }

        public string Clef_groupe_composant
        {
            get { return _Clef_groupe_composant; }
            set { _Clef_groupe_composant = value; }
        }

        public string Tarif_Conso_HPleine_manuel
        {
            get { return _Tarif_Conso_HPleine_manuel; }
            set { _Tarif_Conso_HPleine_manuel = value; }
        }

        public string Tarif_Conso_HClose_manuel
        {
            get { return _Tarif_Conso_HClose_manuel; }
            set { _Tarif_Conso_HClose_manuel = value; }
        }

        public string Tarif_Conso_Clim_manuel
        {
            get { return _Tarif_Conso_Clim_manuel; }
            set { _Tarif_Conso_Clim_manuel = value; }
        }

        public string Tarif_Abonnement_manuel
        {
            get { return _Tarif_Abonnement_manuel; }
            set { _Tarif_Abonnement_manuel = value; }
        }

        public string Abonnement_manuel
        {
            get { return _Abonnement_manuel; }
            set { _Abonnement_manuel = value; }
        }

        public string Puissance_manuel
        {
            get { return _Puissance_manuel; }
            set { _Puissance_manuel = value; }
        }

    }
}
