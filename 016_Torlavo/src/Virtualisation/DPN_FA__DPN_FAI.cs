/*
 * Pairs two strings, a ref value and its criteria text, in C_DPN_FAI objects, and keeps them in
 * one static list shared by every caller through Liste_DPN_FAI. Reading FAI builds an empty list
 * on first access, while FAI_SansCreation reads or replaces the same field without creating it, so
 * it can return null.
 */
using Torlavo.Virtualisation;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_DPN_FAI
    {
        public C_DPN_FAI()
        {
        }

        private string _ref;
        private string _Criteres;


        public C_DPN_FAI(string __ref, string __Criteres)
        {
            _ref = __ref;
            _Criteres = __Criteres;
        }


        public string @ref
        {
            get
            {
                return _ref;
            }

            set
            {
                _ref = value;
            }
        }
        public string Criteres
        {
            get
            {
                return _Criteres;
            }

            set
            {
                _Criteres = value;
            }
        }
    }

    public class Liste_DPN_FAI
    {
        /// <summary>
        /// Static backing field shared by both FAI and FAI_SansCreation; it stays null until FAI is
        /// first read or a list is assigned.
        /// </summary>
        private static List<C_DPN_FAI> _FAI;

        public Liste_DPN_FAI()
        {
        }

        public static void Creer_FAI()
        {
            FAI = new List<C_DPN_FAI>
            {
            };
        }

        public static List<C_DPN_FAI> FAI
        {
            get
            {
                if (_FAI == null)
                {
                    Creer_FAI();
                }

                return _FAI;
            }

            set
            {
                _FAI = value;
            }
        }

        public static List<C_DPN_FAI> FAI_SansCreation
        {
            get
            {
                return _FAI;
            }

            set
            {
                _FAI = value;
            }
        }
    }
}
