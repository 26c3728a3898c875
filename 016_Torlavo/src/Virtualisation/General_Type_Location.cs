/*
 * Keeps a fixed list of three location types, each a label with a code from "1" to "3", built in
 * code the first time General_Type_Location is read.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_General_Type_Location
    {
        private string _ref_parties;
        private string _NomParties;

        public C_General_Type_Location() { }
        /// <summary>
        /// Leaves ref_parties null, so an entry made with this constructor has no code.
        /// </summary>
        public C_General_Type_Location(string __NomParties)
        {
            NomParties = __NomParties;
        }

        public string ref_parties
        {
            get
            {
                return _ref_parties;
            }
            set
            {
                _ref_parties = value;
            }
        }
        public string NomParties
        {
            get
            {
                return _NomParties;
            }
            set
            {
                _NomParties = value;
            }
        }


    }
    public class Liste_General_Type_Location
    {
        static List<C_General_Type_Location> _General_Type_Location;

        /// <summary>
        /// Codes run 1, 2, 3 in list order, so an entry's position in this list is its code minus
        /// one.
        /// </summary>
        public static void Creer_General_Type_Location()
        {
            _General_Type_Location = new List<C_General_Type_Location> {
                new C_General_Type_Location() {NomParties = "Depuis un autre logement (grand deplacement)", ref_parties = "1" },
                new C_General_Type_Location() {NomParties = "Logement occupé", ref_parties = "2" },
                new C_General_Type_Location() { NomParties = "Depuis un autre logement (deplacement court)", ref_parties = "3" }
            };
        }
        /// <summary>
        /// Builds on first read or after null is assigned, then returns the shared static list.
        /// </summary>
        public static List<C_General_Type_Location> General_Type_Location
        {
            get
            {
                if (_General_Type_Location == null)
                    Creer_General_Type_Location();
                return _General_Type_Location;
            }
            set
            {
                _General_Type_Location = value;
            }

        }
    }
}
