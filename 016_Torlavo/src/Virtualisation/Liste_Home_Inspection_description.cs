/*
 * Holds one shared list of C_Home_Inspection_description records and defines that record type.
 * Home_Inspection_description calls Creer_Home_Inspection_description when the static field is
 * null and then returns the field. Home_Inspection_description_SansCreation reads or replaces the
 * same field without building. Records are plain string holders.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using Torlavo.BaseDeDonnees;
using CrypIni;
using Torlavo.generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Home_Inspection_description
    {
        /// <summary>
        /// Shared by both static properties. It is null until the build step or a setter assigns a
        /// list.
        /// </summary>
        private static System.Collections.Generic.List<Torlavo.Virtualisation.C_Home_Inspection_description> _Home_Inspection_description;

        public Liste_Home_Inspection_description()
        {
        }


        /// <summary>
        /// No setup at type load, so the field remains null until first use.
        /// </summary>
        static Liste_Home_Inspection_description()
        {
        }


        /// <summary>
        /// Runs from the getter only while the field is null. A null left in the field is returned
        /// and causes another call on the next read.
        /// </summary>
        public static void Creer_Home_Inspection_description()
        {
        }



        public static System.Collections.Generic.List<Torlavo.Virtualisation.C_Home_Inspection_description> Home_Inspection_description
        {
            get
            {
                if (_Home_Inspection_description == null)
                    Creer_Home_Inspection_description();
                return _Home_Inspection_description;
            }
            set
            {
                _Home_Inspection_description = value;
            }
        }

        /// <summary>
        /// Same field, but a read never triggers building and simply returns null if nothing is
        /// assigned.
        /// </summary>
        public static List<C_Home_Inspection_description> Home_Inspection_description_SansCreation
        {
            get
            {
                return _Home_Inspection_description;
            }
            set
            {
                _Home_Inspection_description = value;
            }
        }
    }

    /// <summary>
    /// Nine string values. The AutoComment group shares names with the Summary, Price and Add_To_
    /// values of C_Home_Inspection_commentaires, but the two types hold no reference to each other
    /// and nothing copies between them.
    /// </summary>
    public class C_Home_Inspection_description
    {
        #region "Variables locales"
        private string _ref;
        private string _DescriptionCode;
        private string _Description;
        private string _AutoComment;
        private string _AutoCommentSummary;
        private string _AutoCommentPrice;
        private string _AutoCommentAdd_To_WindMit;
        private string _AutoCommentAdd_To_WDO;
        private string _AutoCommentAdd_To_4PT;

        #endregion
        #region "Proprietes"
        /// <summary>
        /// The @ prefix allows the keyword ref as a property name.
        /// </summary>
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

        public string DescriptionCode
        {
            get
            {
                return _DescriptionCode;
            }
            set
            {
                _DescriptionCode = value;
            }
        }

        public string Description
        {
            get
            {
                return _Description;
            }
            set
            {
                _Description = value;
            }
        }

        public string AutoComment
        {
            get
            {
                return _AutoComment;
            }
            set
            {
                _AutoComment = value;
            }
        }

        public string AutoCommentSummary
        {
            get
            {
                return _AutoCommentSummary;
            }
            set
            {
                _AutoCommentSummary = value;
            }
        }

        /// <summary>
        /// Stored as text; callers parse it if they need a number.
        /// </summary>
        public string AutoCommentPrice
        {
            get
            {
                return _AutoCommentPrice;
            }
            set
            {
                _AutoCommentPrice = value;
            }
        }

        public string AutoCommentAdd_To_WindMit
        {
            get
            {
                return _AutoCommentAdd_To_WindMit;
            }
            set
            {
                _AutoCommentAdd_To_WindMit = value;
            }
        }

        public string AutoCommentAdd_To_WDO
        {
            get
            {
                return _AutoCommentAdd_To_WDO;
            }
            set
            {
                _AutoCommentAdd_To_WDO = value;
            }
        }

        public string AutoCommentAdd_To_4PT
        {
            get
            {
                return _AutoCommentAdd_To_4PT;
            }
            set
            {
                _AutoCommentAdd_To_4PT = value;
            }
        }

        #endregion
    }

}
