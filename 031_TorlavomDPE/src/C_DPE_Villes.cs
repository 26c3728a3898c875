/*
 * Holds one town record as text values, one backing field per property, plus a single integer
 * field, Zone_Hiver_corrigee, that sits outside that pattern. The properties do no parsing or
 * checking: whatever string is assigned, null included, is returned as is, and a new instance
 * starts with every string null. Callers that do arithmetic on values such as altitude_mini or
 * altitude_maxi must parse them first, since nothing here converts them.
 */
namespace Torlavo.mDPE
{
    class C_DPE_Villes
    {
        //--------------------------------------------------
        //----------------- VARIABLES INTERNES 

        private string _id_clef;
        private string _Departement;
        private string _Nref;
        private string _Dhref;
        private string _Pref;
        private string _C3;
        private string _C4;
        private string _Zone_ete;
        private string _Zone_Hiver;
        private string _Text;
        private string _Classe_ext_alt_maxi;
        private string _MI_Fecs_encien;
        private string _MI_Fecs_recente;
        private string _MI_Fch;
        private string _MI_Fecs_Combine;
        private string _IC_Fesc_encien;
        private string _Classe_ext_alt_min;
        private string _IC_Fesc_recente;
        private string _altitude_mini;
        private string _altitude_maxi;

        /// <summary>
        /// A public field with no property and no code in this class that sets it, so it stays 0
        /// until a caller assigns it; being an int, it holds a number rather than text and can
        /// never be null.
        /// </summary>
        public int Zone_Hiver_corrigee;

        /// <summary>
        /// Sets nothing, so all string members are null and Zone_Hiver_corrigee is 0 until they are
        /// filled in.
        /// </summary>
        public C_DPE_Villes()
        {
        }

        public string id_clef
        {
            get { return this._id_clef; }

            set
            {
                this._id_clef = value;
            }
        }
        public string Departement
        {
            get { return this._Departement; }

            set
            {
                this._Departement = value;
            }
        }
        public string Nref
        {
            get { return this._Nref; }

            set
            {
                this._Nref = value;
            }
        }
        public string Dhref
        {
            get { return this._Dhref; }

            set
            {
                this._Dhref = value;
            }
        }
        public string Pref
        {
            get { return this._Pref; }

            set
            {
                this._Pref = value;
            }
        }
        public string C3
        {
            get { return this._C3; }

            set
            {
                this._C3 = value;
            }
        }
        public string C4
        {
            get { return this._C4; }

            set
            {
                this._C4 = value;
            }
        }
        public string Zone_ete
        {
            get { return this._Zone_ete; }

            set
            {
                this._Zone_ete = value;
            }
        }
        /// <summary>
        /// Zone_Hiver keeps the text as supplied; it and Zone_Hiver_corrigee are separate stores,
        /// and writing one does not change the other.
        /// </summary>
        public string Zone_Hiver
        {
            get { return this._Zone_Hiver; }

            set
            {
                this._Zone_Hiver = value;
            }
        }
        public string Text
        {
            get { return this._Text; }

            set
            {
                this._Text = value;
            }
        }
        /// <summary>
        /// Classe_ext_alt_maxi and Classe_ext_alt_min are set independently, in the same way as the
        /// altitude pair below.
        /// </summary>
        public string Classe_ext_alt_maxi
        {
            get { return this._Classe_ext_alt_maxi; }

            set
            {
                this._Classe_ext_alt_maxi = value;
            }
        }
        public string MI_Fecs_encien
        {
            get { return this._MI_Fecs_encien; }

            set
            {
                this._MI_Fecs_encien = value;
            }
        }
        public string MI_Fecs_recente
        {
            get { return this._MI_Fecs_recente; }

            set
            {
                this._MI_Fecs_recente = value;
            }
        }
        public string MI_Fch
        {
            get { return this._MI_Fch; }

            set
            {
                this._MI_Fch = value;
            }
        }
        public string MI_Fecs_Combine
        {
            get { return this._MI_Fecs_Combine; }

            set
            {
                this._MI_Fecs_Combine = value;
            }
        }
        public string IC_Fesc_encien
        {
            get { return this._IC_Fesc_encien; }

            set
            {
                this._IC_Fesc_encien = value;
            }
        }
        public string Classe_ext_alt_min
        {
            get { return this._Classe_ext_alt_min; }

            set
            {
                this._Classe_ext_alt_min = value;
            }
        }
        public string IC_Fesc_recente
        {
            get { return this._IC_Fesc_recente; }

            set
            {
                this._IC_Fesc_recente = value;
            }
        }
        /// <summary>
        /// altitude_mini and altitude_maxi are separate strings with no check that the first is
        /// below the second, so a record can hold them in either order or hold only one.
        /// </summary>
        public string altitude_mini
        {
            get { return this._altitude_mini; }

            set
            {
                this._altitude_mini = value;
            }
        }
        public string altitude_maxi
        {
            get { return this._altitude_maxi; }

            set
            {
                this._altitude_maxi = value;
            }
        }
    }
}
