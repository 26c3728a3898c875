/*
 * Holds one shared list of C_Home_Inspection_commentaires records and defines that record type.
 * The list sits in a static field behind two properties. Home_Inspection_commentaires calls
 * Creer_Home_Inspection_commentaires when the field is null and then returns the field.
 * Home_Inspection_commentaires_SansCreation reads or replaces the field with no build step. Each
 * record is a set of string properties that store exactly what they are given.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using Torlavo.BaseDeDonnees;
using CrypIni;
using Torlavo.generic;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// All list access is static. An instance made through the public constructor shares the one
    /// list held by the type.
    /// </summary>
    public class Liste_Home_Inspection_commentaires
    {
        /// <summary>
        /// Shared by both static properties, so a list assigned through one is read back through
        /// the other. Null means nothing has been assigned yet.
        /// </summary>
        private static System.Collections.Generic.List<Torlavo.Virtualisation.C_Home_Inspection_commentaires> _Home_Inspection_commentaires;

        public Liste_Home_Inspection_commentaires()
        {
        }


        /// <summary>
        /// Does no setup, leaving the field null so the first read of Home_Inspection_commentaires
        /// runs the build step.
        /// </summary>
        static Liste_Home_Inspection_commentaires()
        {
        }


        /// <summary>
        /// Called by the getter only while the field is null. Whatever it leaves in the field is
        /// returned, and a null left there makes each later read call it again.
        /// </summary>
        public static void Creer_Home_Inspection_commentaires()
        {
        }



        /// <summary>
        /// Example: after Home_Inspection_commentaires_SansCreation is set to a list of 5 records,
        /// a read here skips the build step and returns those same 5.
        /// </summary>
        public static System.Collections.Generic.List<Torlavo.Virtualisation.C_Home_Inspection_commentaires> Home_Inspection_commentaires
        {
            get
            {
                if (_Home_Inspection_commentaires == null)
                    Creer_Home_Inspection_commentaires();
                return _Home_Inspection_commentaires;
            }
            set
            {
                _Home_Inspection_commentaires = value;
            }
        }

        /// <summary>
        /// Never triggers the build step, so a read returns null until some list has been assigned.
        /// </summary>
        public static List<C_Home_Inspection_commentaires> Home_Inspection_commentaires_SansCreation
        {
            get
            {
                return _Home_Inspection_commentaires;
            }
            set
            {
                _Home_Inspection_commentaires = value;
            }
        }
    }

    /// <summary>
    /// Record of eighteen string values. Flags such as Chk_Positiv or Add_To_WDO and the amount in
    /// Price are text too, so callers decide how to read them as yes/no values or numbers.
    /// </summary>
    public class C_Home_Inspection_commentaires
    {
        #region "Variables locales"
        private string _ref;
        private string _Component;
        private string _CommentsCode;
        private string _Summary;
        private string _KeyWord;
        private string _Detail;
        private string _Localisation;
        private string _Chk_Positiv;
        private string _Chk_Monitor;
        private string _Chk_Repare;
        private string _Chk_Improvement;
        private string _Add_To_4PT;
        private string _Add_To_WDO;
        private string _Add_To_WindMit;
        private string _Price;
        private string _AlwaysADD;
        private string _AlwaysADDSection;
        private string _AlwaysADDIntactiv;

        #endregion
        #region "Proprietes"
        /// <summary>
        /// The @ prefix lets the C# keyword ref be used as the property name.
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

        public string Component
        {
            get
            {
                return _Component;
            }
            set
            {
                _Component = value;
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

        public string Summary
        {
            get
            {
                return _Summary;
            }
            set
            {
                _Summary = value;
            }
        }

        public string KeyWord
        {
            get
            {
                return _KeyWord;
            }
            set
            {
                _KeyWord = value;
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

        /// <summary>
        /// Add_To_4PT, Add_To_WDO and Add_To_WindMit are independent strings. Setting one leaves
        /// the other two unchanged.
        /// </summary>
        public string Add_To_4PT
        {
            get
            {
                return _Add_To_4PT;
            }
            set
            {
                _Add_To_4PT = value;
            }
        }

        public string Add_To_WDO
        {
            get
            {
                return _Add_To_WDO;
            }
            set
            {
                _Add_To_WDO = value;
            }
        }

        public string Add_To_WindMit
        {
            get
            {
                return _Add_To_WindMit;
            }
            set
            {
                _Add_To_WindMit = value;
            }
        }

        /// <summary>
        /// Price is kept as text with no parsing, so "12.50" and "12,50" are both stored as given.
        /// </summary>
        public string Price
        {
            get
            {
                return _Price;
            }
            set
            {
                _Price = value;
            }
        }

        public string Localisation
        {
            get
            {
                return _Localisation;
            }
            set
            {
                _Localisation = value;
            }
        }

        /// <summary>
        /// Chk_Positiv, Chk_Monitor, Chk_Improvement and Chk_Repare are four separate strings.
        /// Nothing here stops more than one of them from being set at once.
        /// </summary>
        public string Chk_Positiv
        {
            get
            {
                return _Chk_Positiv;
            }
            set
            {
                _Chk_Positiv = value;
            }
        }

        public string Chk_Monitor
        {
            get
            {
                return _Chk_Monitor;
            }
            set
            {
                _Chk_Monitor = value;
            }
        }

        public string Chk_Improvement
        {
            get
            {
                return _Chk_Improvement;
            }
            set
            {
                _Chk_Improvement = value;
            }
        }

        public string Chk_Repare
        {
            get
            {
                return _Chk_Repare;
            }
            set
            {
                _Chk_Repare = value;
            }
        }

        /// <summary>
        /// AlwaysADD, AlwaysADDSection and AlwaysADDIntactiv have no link between them. A value in
        /// AlwaysADDSection is stored even when AlwaysADD is null.
        /// </summary>
        public string AlwaysADD
        {
            get
            {
                return _AlwaysADD;
            }
            set
            {
                _AlwaysADD = value;
            }
        }

        public string AlwaysADDSection
        {
            get
            {
                return _AlwaysADDSection;
            }
            set
            {
                _AlwaysADDSection = value;
            }
        }

        /// <summary>
        /// Last value of the record. It stays null until assigned, like every other property here.
        /// </summary>
        public string AlwaysADDIntactiv
        {
            get
            {
                return _AlwaysADDIntactiv;
            }
            set
            {
                _AlwaysADDIntactiv = value;
            }
        }

        #endregion
    }

}
