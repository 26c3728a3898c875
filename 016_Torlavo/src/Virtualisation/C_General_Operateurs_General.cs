/*
 * Holds an operator's details as text: full name and its separate family name, first name and
 * genre parts, certifying company, two certificate numbers, certificate dates, signature, phone
 * number and photo. Each member is a private string with a get/set property that passes values
 * through unchecked, so null, empty or badly formatted text is kept as given. With only the
 * default constructor, every value starts as null.
 */
using System;

namespace Torlavo.Virtualisation
{
    public class C_General_Operateurs_General
    {
        private String _Gen_Nom_operateur;
        private String _Gen_certif_societe;
        /// <summary>
        /// Two certificate numbers are stored apart, and neither property reads or writes the
        /// other.
        /// </summary>
        private String _Gen_num_certif;
        private String _Gen_num_certifBET;
        private String _Gen_certif_date;
        private String _Gen_sigature_operateur;
        private String _Gen_certif_date_ob;
        private String _Gen_certif_1;
        private String _Gen_certif_2;
        private String _NumTelOperateur;
        private String _PhotoOperateur;
        private String _NomOperateurUniquementNomFamille;
        private String _NomOperateurUniquementPreNom;
        private String _NomOperateurGenre;

        public String Gen_Nom_operateur { get { return _Gen_Nom_operateur; } set { _Gen_Nom_operateur = value; } }
        public String Gen_certif_societe  { get { return _Gen_certif_societe; } set { _Gen_certif_societe = value; } }
        public String Gen_num_certif  { get { return _Gen_num_certif; } set { _Gen_num_certif = value; } }
        public String Gen_num_certifBET  { get { return _Gen_num_certifBET; } set { _Gen_num_certifBET = value; } }
        /// <summary>
        /// Dates are kept as text and never parsed here, so any format or ordering check falls to
        /// the caller.
        /// </summary>
        public String Gen_certif_date  { get { return _Gen_certif_date; } set { _Gen_certif_date = value; } }
        public String Gen_sigature_operateur  { get { return _Gen_sigature_operateur; } set { _Gen_sigature_operateur = value; } }
        public String Gen_certif_date_ob  { get { return _Gen_certif_date_ob; } set { _Gen_certif_date_ob = value; } }
        public String Gen_certif_1  { get { return _Gen_certif_1; } set { _Gen_certif_1 = value; } }
        public String Gen_certif_2  { get { return _Gen_certif_2; } set { _Gen_certif_2 = value; } }
        public String NumTelOperateur  { get { return _NumTelOperateur; } set { _NumTelOperateur = value; } }
        public String PhotoOperateur  { get { return _PhotoOperateur; } set { _PhotoOperateur = value; } }
        /// <summary>
        /// The name parts are stored independently of Gen_Nom_operateur; setting one does not
        /// update the others.
        /// </summary>
        public String NomOperateurUniquementNomFamille  { get { return _NomOperateurUniquementNomFamille; } set { _NomOperateurUniquementNomFamille = value; } }
        public String NomOperateurUniquementPreNom  { get { return _NomOperateurUniquementPreNom; } set { _NomOperateurUniquementPreNom = value; } }
        public String NomOperateurGenre  { get { return _NomOperateurGenre; } set { _NomOperateurGenre = value; } }
    }
}
