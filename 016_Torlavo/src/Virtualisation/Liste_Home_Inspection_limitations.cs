/*
 * Holds one shared list of C_Home_Inspection_limitations records and defines that record type. The
 * getter calls Creer_Home_Inspection_limitations when the static field is null, then returns it.
 * The _SansCreation property reads or replaces the field without building.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using Torlavo.BaseDeDonnees;
using CrypIni;
using Torlavo.generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Home_Inspection_limitations
    {
        /// <summary>
        /// Shared by both static properties; null until assigned.
        /// </summary>
        private static System.Collections.Generic.List<Torlavo.Virtualisation.C_Home_Inspection_limitations> _Home_Inspection_limitations;

        public Liste_Home_Inspection_limitations()
        {
        }


        static Liste_Home_Inspection_limitations()
        {
        }


        /// <summary>
        /// Called by the getter only while the field is null. A null left in the field is returned
        /// and causes another call on the next read.
        /// </summary>
        public static void Creer_Home_Inspection_limitations()
        {
        }



        public static System.Collections.Generic.List<Torlavo.Virtualisation.C_Home_Inspection_limitations> Home_Inspection_limitations
        {
            get
            {
                if (_Home_Inspection_limitations == null)
                    Creer_Home_Inspection_limitations();
                return _Home_Inspection_limitations;
            }
            set
            {
                _Home_Inspection_limitations = value;
            }
        }

        /// <summary>
        /// Never builds, so a read returns null when nothing has been assigned.
        /// </summary>
        public static List<C_Home_Inspection_limitations> Home_Inspection_limitations_SansCreation
        {
            get
            {
                return _Home_Inspection_limitations;
            }
            set
            {
                _Home_Inspection_limitations = value;
            }
        }
    }

    /// <summary>
    /// Three string values matching C_Home_Inspection_introduction in layout. Being a separate
    /// type, its records belong to this list only.
    /// </summary>
    public class C_Home_Inspection_limitations
    {
        #region "Variables locales"
        private string _ref;
        private string _CommentsCode;
        private string _Detail;

        #endregion
        #region "Proprietes"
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

        public string CommentsCode
        {
            get
            {
                return _CommentsCode;
            }
            set
            {
                _CommentsCode = value;
            }
        }

        public string Detail
        {
            get
            {
                return _Detail;
            }
            set
            {
                _Detail = value;
            }
        }

        #endregion
    }

}
