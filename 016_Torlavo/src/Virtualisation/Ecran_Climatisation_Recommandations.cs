/*
 * Keeps recommendation texts, one string per C_Climatisation_Recommandations object, in a static
 * list that all code shares. The main getter builds an empty list when the field is null. The
 * _SansCreation property reads and writes the same field directly, so it returns null until
 * something creates or assigns the list.
 */
using Torlavo.Virtualisation;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Climatisation_Recommandations
    {
        public C_Climatisation_Recommandations()
        {
        }

        private string _Recommandations;


        /// <summary>
        /// The parameter is called __Document, but it becomes the Recommandations text.
        /// </summary>
        public C_Climatisation_Recommandations(string __Document)
        {
            _Recommandations = __Document;
        }

        public string Recommandations
        {
            get
            {
                return _Recommandations;
            }

            set
            {
                _Recommandations = value;
            }
        }
    }

    public class Liste_Climatisation_Recommandations
    {
        /// <summary>
        /// The field is static, not per instance, so creating Liste_Climatisation_Recommandations
        /// objects does not give each one its own list.
        /// </summary>
        private static List<C_Climatisation_Recommandations> _Climatisation_Recommandations;

        public Liste_Climatisation_Recommandations()
        {
        }

        public static void Creer_Liste_Climatisation_Recommandations()
        {
            Climatisation_Recommandations = new List<C_Climatisation_Recommandations>
            {
            };
        }

        public static List<C_Climatisation_Recommandations> Climatisation_Recommandations
        {
            get
            {
                if (_Climatisation_Recommandations == null)
                {
                    Creer_Liste_Climatisation_Recommandations();
                }

                return _Climatisation_Recommandations;
            }

            set
            {
                _Climatisation_Recommandations = value;
            }
        }

        public static List<C_Climatisation_Recommandations> Climatisation_Recommandations_SansCreation
        {
            get
            {
                return _Climatisation_Recommandations;
            }

            set
            {
                _Climatisation_Recommandations = value;
            }
        }
    }
}
