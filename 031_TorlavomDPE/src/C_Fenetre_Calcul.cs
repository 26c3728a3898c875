/*
 * Holds the inputs and results of a window calculation as plain fields. Each field has a get/set
 * property that stores and returns the value unchanged, with no validation, no derived values and
 * no calls between members. A fresh instance holds zero in every number and null in every string
 * and in the table until a caller assigns them.
 */
using Torlavo.ExtensionsBasiques;

namespace Torlavo.mDPE
{
    internal class C_Fenetre_Calcul
    {
        private double _Ug_trouve_0;
        private double _Ug_trouve_1;
        private double _Uw_trouve_0;
        private double _Uw_trouve_1;
        /// <summary>
        /// Both text counterparts of the Uw values start as null rather than empty, so calling a
        /// string method on them before assignment throws NullReferenceException.
        /// </summary>
        private string _Uw_trouve_0_ADEME;
        private string _Uw_trouve_1_ADEME;
        /// <summary>
        /// Unlike the other numeric values this one is a long, so assigning a double to the
        /// property needs an explicit cast that drops the fraction: 2.7 becomes 2.
        /// </summary>
        private long _U_fentre_en_cours;
        private double _Parroie_Donnant_Sur;
        private double _Surface_sud_equivalente;
        /// <summary>
        /// A two-dimensional table with no fixed size that stays null until set. The property hands
        /// out the stored array itself, so writing to an element through the getter changes the
        /// table held here.
        /// </summary>
        private double[,] _Tableau_Ug_en_Uw;
        private string _Valeur_de_codage_a_sauvegarder_xml;
        private double _u_composant;

        /// <summary>
        /// Performs no setup, leaving every field at its language default.
        /// </summary>
        public C_Fenetre_Calcul()
        {
        }

        public double u_composant
        {
            get
            {
                return _u_composant;
            }
            set
            {
                _u_composant = value;
            }
        }

        public double Ug_trouve_0
        {
            get
            {
                return _Ug_trouve_0;
            }
            set
            {
                _Ug_trouve_0 = value;
            }
        }

        public double Ug_trouve_1
        {
            get
            {
                return _Ug_trouve_1;
            }
            set
            {
                _Ug_trouve_1 = value;
            }
        }

        public double Uw_trouve_0
        {
            get
            {
                return _Uw_trouve_0;
            }
            set
            {
                _Uw_trouve_0 = value;
            }
        }

        public double Uw_trouve_1
        {
            get
            {
                return _Uw_trouve_1;
            }
            set
            {
                _Uw_trouve_1 = value;
            }
        }

        public string Uw_trouve_0_ADEME
        {
            get
            {
                return _Uw_trouve_0_ADEME;
            }
            set
            {
                _Uw_trouve_0_ADEME = value;
            }
        }

        public string Uw_trouve_1_ADEME
        {
            get
            {
                return _Uw_trouve_1_ADEME;
            }
            set
            {
                _Uw_trouve_1_ADEME = value;
            }
        }

        public long U_fentre_en_cours
        {
            get
            {
                return _U_fentre_en_cours;
            }
            set
            {
                _U_fentre_en_cours = value;
            }
        }

        public double Parroie_Donnant_Sur
        {
            get
            {
                return _Parroie_Donnant_Sur;
            }
            set
            {
                _Parroie_Donnant_Sur = value;
            }
        }

        public double Surface_sud_equivalente
        {
            get
            {
                return _Surface_sud_equivalente;
            }
            set
            {
                _Surface_sud_equivalente = value;
            }
        }

        public double[,] Tableau_Ug_en_Uw
        {
            get
            {
                return _Tableau_Ug_en_Uw;
            }
            set
            {
                _Tableau_Ug_en_Uw = value;
            }
        }

        public string Valeur_de_codage_a_sauvegarder_xml
        {
            get
            {
                return _Valeur_de_codage_a_sauvegarder_xml;
            }
            set
            {
                _Valeur_de_codage_a_sauvegarder_xml = value;
            }
        }
    }
}
