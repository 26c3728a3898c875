/*
 * Describes one improvement entry as nineteen string properties. These are identifiers, a seen
 * flag with its reason, the improvement, its component, summary and recommendation, comments, tax
 * credit, costs and a few extra tags. Every property is a plain get/set over a private string with
 * no checks. So any unset property reads as null, and numeric or yes/no use needs parsing by the
 * caller. Liste_DPE_Amerioration keeps a shared static list of these objects.
 */
namespace Torlavo.mDPE
{
    class C_DPE_Amerioration
    {
        private string _id;
        public string id
        {
            get { return _id; }
            set { _id = value; }
        }
        /// <summary>
        /// A second string key kept beside id; nothing here links or checks the two.
        /// </summary>
        private string _id_ref;
        public string id_ref
        {
            get { return _id_ref; }
            set { _id_ref = value; }
        }
        /// <summary>
        /// Vu is a string, not a bool, so any yes/no test depends on the exact text the caller
        /// stores; type_non_vu is independent of it.
        /// </summary>
        private string _Vu;
        public string Vu
        {
            get { return _Vu; }
            set { _Vu = value; }
        }
        private string _type_non_vu;
        public string type_non_vu
        {
            get { return _type_non_vu; }
            set { _type_non_vu = value; }
        }
        private string _Amelioration;
        public string Amelioration
        {
            get { return _Amelioration; }
            set { _Amelioration = value; }
        }
        private string _Composant;
        public string Composant
        {
            get { return _Composant; }
            set { _Composant = value; }
        }
        private string _Resumer;
        public string Resumer
        {
            get { return _Resumer; }
            set { _Resumer = value; }
        }
        private string _Recommandation;
        public string Recommandation
        {
            get { return _Recommandation; }
            set { _Recommandation = value; }
        }
        private string _Commentaire;
        public string Commentaire
        {
            get { return _Commentaire; }
            set { _Commentaire = value; }
        }
        /// <summary>
        /// Held as text; a caller that needs an amount must parse it and handle null or empty.
        /// </summary>
        private string _CreditImpot;
        public string CreditImpot
        {
            get { return _CreditImpot; }
            set { _CreditImpot = value; }
        }
        /// <summary>
        /// Both cost fields are strings, so arithmetic needs parsing. A null or empty value must be
        /// handled before conversion.
        /// </summary>
        private string _Cout;
        public string Cout
        {
            get { return _Cout; }
            set { _Cout = value; }
        }
        private string _Cout_surface;
        public string Cout_surface
        {
            get { return _Cout_surface; }
            set { _Cout_surface = value; }
        }
        private string _Modification_faire;	
        public string Modification_faire
        {
              get { return _Modification_faire; }
              set { _Modification_faire = value; }
        } 

        /// <summary>
        /// bateval, agenda and dpe are free strings with no format enforced here.
        /// </summary>
        private string _bateval;
        public string bateval
        {
            get { return _bateval; }
            set { _bateval = value; }
        }

        private string _agenda;
        public string agenda
        {
            get { return _agenda; }
            set { _agenda = value; }
        }

        private string _dpe;
        public string dpe
        {
            get { return _dpe; }
            set { _dpe = value; }
        }

        /// <summary>
        /// Commentaire1 to Commentaire3 are stored separately from Commentaire; setting one never
        /// touches the others.
        /// </summary>
        private string _Commentaire1;
        public string Commentaire1
        {
            get { return _Commentaire1; }
            set { _Commentaire1 = value; }
        }


        private string _Commentaire2;
        public string Commentaire2
        {
            get { return _Commentaire2; }
            set { _Commentaire2 = value; }
        }

        private string _Commentaire3;
        public string Commentaire3
        {
            get { return _Commentaire3; }
            set { _Commentaire3 = value; }
        }

	}
}
