/*
 * Wraps one observations string in C_Assainissement_Observations and stores such objects in a
 * single static list reachable from anywhere in the program. The Assainissement_Observations
 * getter creates an empty list when the field is null; the _SansCreation property exposes the same
 * field without that step, so callers can test for null or reset the list to null.
 */
using Torlavo.Virtualisation;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Assainissement_Observations
    {
        public C_Assainissement_Observations()
        {
        }

        private string _Observations;

        /// <summary>
        /// The argument is named __Document, but it is stored as the observations text.
        /// </summary>
        public C_Assainissement_Observations(string __Document)
        {
            _Observations = __Document;
        }

        public string Observations
        {
            get
            {
                return _Observations;
            }

            set
            {
                _Observations = value;
            }
        }
    }

    public class Liste_Assainissement_Observations
    {
        private static List<C_Assainissement_Observations> _Assainissement_Observations;

        public Liste_Assainissement_Observations()
        {
        }

        /// <summary>
        /// Assigns through the property setter, so any list already stored is replaced by a new
        /// empty one and its entries are dropped from the shared field.
        /// </summary>
        public static void Creer_Liste_Assainissement_Observations()
        {
            Assainissement_Observations = new List<C_Assainissement_Observations>
            {
            };
        }

        public static List<C_Assainissement_Observations> Assainissement_Observations
        {
            get
            {
                if (_Assainissement_Observations == null)
                {
                    Creer_Liste_Assainissement_Observations();
                }

                return _Assainissement_Observations;
            }

            set
            {
                _Assainissement_Observations = value;
            }
        }

        public static List<C_Assainissement_Observations> Assainissement_Observations_SansCreation
        {
            get
            {
                return _Assainissement_Observations;
            }

            set
            {
                _Assainissement_Observations = value;
            }
        }
    }
}
