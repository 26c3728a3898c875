/*
 * Holds nineteen text values in one object. Each value is exposed through a public property whose
 * getter returns its own private field and whose setter replaces it, with no checks and no
 * conversion. The class has no behaviour of its own: callers fill it through the setters and read
 * it back through the getters, in any order. With no constructor, every value is null until it is
 * set. With no access modifier, the class can be used only inside its own assembly.
 */
namespace Torlavo.mDPE
{
    /// <summary>
    /// Instances are reference objects, so passing one to another method shares it, and a setter
    /// called there changes what every holder reads.
    /// </summary>
    class C_Abonnement_details
    {
        /// <summary>
        /// Every backing field is a string, so any number or flag kept here is held as text.
        /// Parsing it, and coping with null, empty or malformed text, is left to whoever reads it.
        /// </summary>
        private string _Cmb_Abonnement;
        private string _Cmb_Puissance;
        private string _Cmb_Energie;
        private string _Txt_abonnement;
        private string _Txt_tarif_HPleines;
        private string _Txt_HC;
        private string _Txt_Clim;
        /// <summary>
        /// The four _Auto fields share stems with four fields above, but the class keeps each pair
        /// fully separate. Setting one field of a pair never changes the other, and nothing copies
        /// one into the other.
        /// </summary>
        private string _Txt_abonnement_Auto;
        private string _Txt_tarif_HPleines_Auto;
        private string _Txt_HC_Auto;
        private string _Txt_Clim_Auto;
        private string _Txt_tantieme_copro;
        private string _Txt_tantieme_bien;
        private string _Chk_Tarif_Gouv;
        private string _Check_libelle_composant;
        private string _Cmb_libelle_composant;
        private string _Cmb_nom_composant;
        private string _txt_annee;
        private string _Chk_abonnement_individuel;

        public string Cmb_Abonnement
        {
            get { return _Cmb_Abonnement; }
            set { _Cmb_Abonnement = value; }
        }

        /// <summary>
        /// Setters store the value exactly as given, including null or an empty string. They
        /// overwrite any earlier value and keep no record of it.
        /// </summary>
        public string Chk_abonnement_individuel
        {
            get { return _Chk_abonnement_individuel; }
            set { _Chk_abonnement_individuel = value; }
        }
        
        public string Cmb_Puissance
        {
            get { return _Cmb_Puissance; }
            set { _Cmb_Puissance = value; }
        }

        public string Cmb_Energie
        {
            get { return _Cmb_Energie; }
            set { _Cmb_Energie = value; }
        }

        public string Txt_abonnement_Auto
        {
            get { return _Txt_abonnement_Auto; }
            set { _Txt_abonnement_Auto = value; }
        }


        public string Txt_tarif_HPleines_Auto
        {
            get { return _Txt_tarif_HPleines_Auto; }
            set { _Txt_tarif_HPleines_Auto = value; }
        }

        public string Txt_HC_Auto
        {
            get { return _Txt_HC_Auto; }
            set { _Txt_HC_Auto = value; }
        }

        public string Txt_Clim_Auto
        {
            get { return _Txt_Clim_Auto; }
            set { _Txt_Clim_Auto = value; }
        }

        public string Txt_abonnement
        {
            get { return _Txt_abonnement; }
            set { _Txt_abonnement = value; }
        }

        public string Txt_tarif_HPleines
        {
            get { return _Txt_tarif_HPleines; }
            set { _Txt_tarif_HPleines = value; }
        }

        public string Txt_HC
        {
            get { return _Txt_HC; }
            set { _Txt_HC = value; }
        }

        public string Txt_Clim
        {
            get { return _Txt_Clim; }
            set { _Txt_Clim = value; }
        }

        public string Txt_tantieme_copro
        {
            get { return _Txt_tantieme_copro; }
            set { _Txt_tantieme_copro = value; }
        }



        public string Txt_tantieme_bien
        {
            get { return _Txt_tantieme_bien; }
            set { _Txt_tantieme_bien = value; }
        }

        public string Chk_Tarif_Gouv
        {
            get { return _Chk_Tarif_Gouv; }
            set { _Chk_Tarif_Gouv = value; }
        }

        public string Check_libelle_composant
        {
            get { return _Check_libelle_composant; }
            set { _Check_libelle_composant = value; }
        }


        public string Cmb_libelle_composant
        {
            get { return _Cmb_libelle_composant; }
            set { _Cmb_libelle_composant = value; }
        }

        public string Cmb_nom_composant
        {
            get { return _Cmb_nom_composant; }
            set { _Cmb_nom_composant = value; }
        }

        /// <summary>
        /// This name starts in lower case, unlike the other properties, and C# member names are
        /// case-sensitive, so callers must use this exact spelling.
        /// </summary>
        public string txt_annee
        {
            get { return _txt_annee; }
            set { _txt_annee = value; }
        }
    }
}
