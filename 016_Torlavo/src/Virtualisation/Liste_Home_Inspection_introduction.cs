/*
 * Holds one shared list of C_Home_Inspection_introduction records and defines that record type.
 * The getter calls Creer_Home_Inspection_introduction when the static field is null and then
 * returns it. The _SansCreation property accesses the same field without building.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using Torlavo.BaseDeDonnees;
using CrypIni;
using Torlavo.generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Home_Inspection_introduction
    {
        /// <summary>
        /// Shared by both static properties; null until assigned.
        /// </summary>
        private static System.Collections.Generic.List<Torlavo.Virtualisation.C_Home_Inspection_introduction> _Home_Inspection_introduction;

        public Liste_Home_Inspection_introduction()
        {
        }


        static Liste_Home_Inspection_introduction()
        {
        }


        /// <summary>
        /// Called by the getter only while the field is null. A null left in the field is returned
        /// and causes another call on the next read.
        /// </summary>
        public static void Creer_Home_Inspection_introduction()
        {
        }



        public static System.Collections.Generic.List<Torlavo.Virtualisation.C_Home_Inspection_introduction> Home_Inspection_introduction
        {
            get
            {
                if (_Home_Inspection_introduction == null)
                    Creer_Home_Inspection_introduction();
                return _Home_Inspection_introduction;
            }
            set
            {
                _Home_Inspection_introduction = value;
            }
        }

        /// <summary>
        /// Never builds, so a read returns null when nothing has been assigned.
        /// </summary>
        public static List<C_Home_Inspection_introduction> Home_Inspection_introduction_SansCreation
        {
            get
            {
                return _Home_Inspection_introduction;
            }
            set
            {
                _Home_Inspection_introduction = value;
            }
        }
    }

    /// <summary>
    /// Three string values: ref, CommentsCode and Detail. It has the same layout as
    /// C_Home_Inspection_limitations but is a separate type, so its records cannot go into that
    /// list.
    /// </summary>
    public class C_Home_Inspection_introduction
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
