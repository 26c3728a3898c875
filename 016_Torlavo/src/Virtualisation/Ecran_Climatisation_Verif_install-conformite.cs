/*
 * Holds verification entries as an Index string plus a Verifications text and collects them in one
 * static list common to the whole program. Reading Climatisation_Verifications creates an empty
 * list on first use. Climatisation_Verifications_SansCreation returns the raw field, which stays
 * null until it is created or assigned. Assigning null through either setter makes the next read
 * of the main getter build a new empty list.
 */
using Torlavo.Virtualisation;
using System;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Climatisation_Verifications
    {
        public C_Climatisation_Verifications()
        {
        }

        private string _Index;
        private string _Verifications;


        /// <summary>
        /// __Document is stored as the Verifications text, next to the given Index.
        /// </summary>
        public C_Climatisation_Verifications(string __Index, string __Document)
        {
            _Index = __Index;
            _Verifications = __Document;
        }

        public string Index
        {
            get
            {
                return _Index;
            }
            set
            {
                _Index = value;
            }
        }

        public string Verifications
        {
            get
            {
                return _Verifications;
            }
            set
            {
                _Verifications = value;
            }
        }

    }

    public class Liste_Climatisation_Verifications
    {
        private static List<C_Climatisation_Verifications> _Climatisation_Verifications;

        public Liste_Climatisation_Verifications()
        {
        }

        /// <summary>
        /// Goes through the setter, so the shared field then points to a new empty list; references
        /// taken earlier still see the old list and its entries.
        /// </summary>
        public static void Creer_Liste_Climatisation_Verifications()
        {
            Climatisation_Verifications = new List<C_Climatisation_Verifications>
            {
            };
        }

        public static List<C_Climatisation_Verifications> Climatisation_Verifications
        {
            get
            {
                if (_Climatisation_Verifications == null)
                {
                    Creer_Liste_Climatisation_Verifications();
                }

                return _Climatisation_Verifications;
            }

            set
            {
                _Climatisation_Verifications = value;
            }
        }

        public static List<C_Climatisation_Verifications> Climatisation_Verifications_SansCreation
        {
            get
            {
                return _Climatisation_Verifications;
            }

            set
            {
                _Climatisation_Verifications = value;
            }
        }
    }
}
