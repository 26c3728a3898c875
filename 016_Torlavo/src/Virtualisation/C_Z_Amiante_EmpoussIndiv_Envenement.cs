/*
 * Holds one recorded event tied to an individual sampling as a set of string properties, each
 * backed by its own private field, with no logic in the accessors. Nothing is parsed, validated or
 * defaulted, so each value is whatever the caller last assigned, and an unset one stays null. The
 * ClefComposantPrlvtIndiv key has the same name as the key on C_Z_Amiante_EmpoussIndiv_PrvltIndiv.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_Amiante_EmpoussIndiv_Envenement
    {
        //identifiant source
        private string _id_classement_champs;
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        #region "ELEMENT"

        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public C_Z_Amiante_EmpoussIndiv_Envenement() { }

        /// <summary>
        /// Constructeur par copie
        /// </summary>
        /// <param name="element"></param>
        public C_Z_Amiante_EmpoussIndiv_Envenement(C_Z_Amiante_EmpoussIndiv_Envenement element) { }

        #endregion

        #region "CHAMPS"

        //clef
        private string _ClefComposantPrlvtIndiv;
        public string ClefComposantPrlvtIndiv
        {
            get { return _ClefComposantPrlvtIndiv; }
            set { _ClefComposantPrlvtIndiv = value; }
        }

        private string _ClefComposantEvenement;
        /// <summary>
        /// A second key, kept separate from ClefComposantPrlvtIndiv. Both keys are free text, and
        /// nothing here checks that either one is set or unique.
        /// </summary>
        public string ClefComposantEvenement
        {
            get { return _ClefComposantEvenement; }
            set { _ClefComposantEvenement = value; }
        }

        private string _NomEvenement;
        public string NomEvenement
        {
            get { return _NomEvenement; }
            set { _NomEvenement = value; }
        }

        /// <summary>
        /// Date, time and duration are held as three unparsed strings. No format is enforced, so
        /// combining them into a point in time or an end time is left to the code that reads them.
        /// </summary>
        private string _DateEvenement;
        public string DateEvenement
        {
            get { return _DateEvenement; }
            set { _DateEvenement = value; }
        }

        private string _Heure;
        public string Heure
        {
            get { return _Heure; }
            set { _Heure = value; }
        }

        private string _Duree;
        public string Duree
        {
            get { return _Duree; }
            set { _Duree = value; }
        }

        private string _Commentaires;
        public string Commentaires
        {
            get { return _Commentaires; }
            set { _Commentaires = value; }
        }

        private string _Posture;

        public string Posture
        {
            get { return _Posture; }
            set { _Posture = value; }
        }


        private string _Position;
        public string Position
        {
            get { return _Position; }
            set { _Position = value; }
        }

        private string _DependanceOperateur;
        public string DependanceOperateur
        {
            get { return _DependanceOperateur; }
            set { _DependanceOperateur = value; }
        }

        #endregion
    }
}
