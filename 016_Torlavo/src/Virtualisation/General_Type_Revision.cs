/*
 * Keeps a fixed list of three revision types, Initial, Avenant and Opérationnel, with Refindex "1"
 * to "3". The list is built on the first read of General_Type_Revision and stored in a static
 * field. General_Type_Revision_SansCreation also exposes that field without building it.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_General_Type_Revision
    {
        private string _Refindex;
        private string _NomItem;

        public C_General_Type_Revision() { }
        /// <summary>
        /// Sets both values through the properties, in parameter order.
        /// </summary>
        public C_General_Type_Revision(string __Refindex, string __NomItem)
        {
            Refindex = __Refindex;
            NomItem = __NomItem;
        }

        public string Refindex
        {
            get
            {
                return _Refindex;
            }
            set
            {
                _Refindex = value;
            }
        }
        public string NomItem
        {
            get
            {
                return _NomItem;
            }
            set
            {
                _NomItem = value;
            }
        }


    }

    public class Liste_General_Type_Revision
    {
        static List<C_General_Type_Revision> _General_Type_Revision;

        /// <summary>
        /// Creates the list, then adds entries one by one. It writes the field directly rather than
        /// going through the property getter. List order matches Refindex.
        /// </summary>
        public static void Creer_Liste_General_Type_Revision()
        {
            _General_Type_Revision = new List<C_General_Type_Revision>();
            _General_Type_Revision.Add(new C_General_Type_Revision()
            {
                Refindex = "1",
                NomItem = "Initial"
            });
            _General_Type_Revision.Add(new C_General_Type_Revision()
            {
                Refindex = "2",
                NomItem = "Avenant"
            });
            _General_Type_Revision.Add(new C_General_Type_Revision()
            {
                Refindex = "3",
                NomItem = "Opérationnel"
            });
        }
        /// <summary>
        /// Builds when the field is null. The returned list is the shared instance, so an Add or
        /// Remove by a caller changes it for every reader.
        /// </summary>
        public static List<C_General_Type_Revision> General_Type_Revision
        {
            get
            {
                if (_General_Type_Revision == null)
                    Creer_Liste_General_Type_Revision();
                return _General_Type_Revision;
            }
            set
            {
                _General_Type_Revision = value;
            }

        }
        /// <summary>
        /// Returns null until something builds or sets the list.
        /// </summary>
        public static List<C_General_Type_Revision> General_Type_Revision_SansCreation
        {
            get
            {
                return _General_Type_Revision;
            }
            set
            {
                _General_Type_Revision = value;
            }

        }
    }
}
