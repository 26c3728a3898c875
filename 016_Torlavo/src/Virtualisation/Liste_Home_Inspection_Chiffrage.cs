/*
 * Keeps one shared list of C_Home_Inspection_Chiffrage records and defines that record type.
 * Liste_Home_Inspection_Chiffrage stores the list in a static field, so every caller and every
 * instance sees the same list. Reading Home_Inspection_Chiffrage calls
 * Creer_Liste_Home_Inspection_Chiffrage when the field is null and then returns whatever the field
 * holds. HomeInspection_Chiffrage_SansCreation reads and writes the same field without that build
 * step. C_Home_Inspection_Chiffrage is a plain holder of string values, each exposed through a
 * get/set property with no checks or conversion.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using Torlavo.BaseDeDonnees;
using CrypIni;
using Torlavo.generic;
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Instances carry no state of their own. All members that touch the list are static, so
    /// creating one with new gives no separate list.
    /// </summary>
    public class Liste_Home_Inspection_Chiffrage
    {
        /// <summary>
        /// Single storage shared by both static properties. It starts null and stays null until the
        /// build step or a setter assigns it. Assigning null through either setter makes the next
        /// read of Home_Inspection_Chiffrage run the build step again.
        /// </summary>
        private static System.Collections.Generic.List<Torlavo.Virtualisation.C_Home_Inspection_Chiffrage> _HomeInspection_Chiffrage;

        /// <summary>
        /// Public empty constructor, so the type can be instantiated. The list itself is reached
        /// only through the static members.
        /// </summary>
        public Liste_Home_Inspection_Chiffrage()
        {
        }


        /// <summary>
        /// Does no setup when the type loads, which leaves the field null for the lazy check in
        /// Home_Inspection_Chiffrage.
        /// </summary>
        static Liste_Home_Inspection_Chiffrage()
        {
        }


        /// <summary>
        /// Build step called by the Home_Inspection_Chiffrage getter whenever the field is null.
        /// The getter returns the field as it stands after this call. If the call leaves the field
        /// null, the getter returns null and the next read calls it again.
        /// </summary>
        public static void Creer_Liste_Home_Inspection_Chiffrage()
        {
        }



        /// <summary>
        /// Lazy accessor: a read checks the field first and calls the build step only when the
        /// field is null. A list assigned earlier, say one of 3 records, is returned as is with no
        /// rebuild.
        /// </summary>
        public static System.Collections.Generic.List<Torlavo.Virtualisation.C_Home_Inspection_Chiffrage> Home_Inspection_Chiffrage
        {
            get
            {
                if (_HomeInspection_Chiffrage == null)
                    Creer_Liste_Home_Inspection_Chiffrage();
                return _HomeInspection_Chiffrage;
            }
            set
            {
                _HomeInspection_Chiffrage = value;
            }
        }

        /// <summary>
        /// Reads and writes the same static field as Home_Inspection_Chiffrage but never calls the
        /// build step. A read returns null when nothing has been assigned yet, so a caller can test
        /// for null without causing a build.
        /// </summary>
        public static List<C_Home_Inspection_Chiffrage> HomeInspection_Chiffrage_SansCreation
        {
            get
            {
                return _HomeInspection_Chiffrage;
            }
            set
            {
                _HomeInspection_Chiffrage = value;
            }
        }
    }

    /// <summary>
    /// One record of the list: thirty string values and no constructor logic, so every property
    /// reads null until set. Amounts such as Tax, Dis_Price or REPAIR_COST_MIN are held as text, so
    /// sums or comparisons need the caller to parse them. Null and empty strings pass through
    /// unchanged.
    /// </summary>
    public class C_Home_Inspection_Chiffrage
    {
        #region "Variables locales"        
        private string _ref;
        private string _Code;
        private string _BuildStart;
        private string _BuildEnd;
        private string _Main_Build;
        private string _Add_ons;
        private string _Garage_Build;
        private string _Tax;
        private string _Dis_Price;
        private string _Total_Other;
        private string _Iwm_Constat;
        private string _Iwm_Constat_no;
        private string _Iwm_Label_Constat;
        private string _Travaux_de_regie;
        private string _repair_labor_cost;
        private string _repair_material_cost;
        private string _Provision_for_repair;
        private string _Plumbing_maintenance;
        private string _Pest_maintenance;
        private string _Other_maintenance;
        private string _Sewer_Line;
        private string _UHC;
        private string _VR;
        private string _VE;
        private string _Mold;
        private string _REPAIR_COST_MIN;
        private string _Remarque;
        private string _Quote_type;
        private string _Condominum;
        private string _Pest_Inspection;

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

        public string Code
        {
            get
            {
                return _Code;
            }
            set
            {
                _Code = value;
            }
        }

        /// <summary>
        /// BuildStart and BuildEnd are free text. Nothing checks that either is a number or that
        /// one comes after the other.
        /// </summary>
        public string BuildStart
        {
            get
            {
                return _BuildStart;
            }
            set
            {
                _BuildStart = value;
            }
        }

        public string BuildEnd
        {
            get
            {
                return _BuildEnd;
            }
            set
            {
                _BuildEnd = value;
            }
        }

        public string Main_Build
        {
            get
            {
                return _Main_Build;
            }
            set
            {
                _Main_Build = value;
            }
        }

        public string Add_ons
        {
            get
            {
                return _Add_ons;
            }
            set
            {
                _Add_ons = value;
            }
        }

        public string Garage_Build
        {
            get
            {
                return _Garage_Build;
            }
            set
            {
                _Garage_Build = value;
            }
        }

        public string Tax
        {
            get
            {
                return _Tax;
            }
            set
            {
                _Tax = value;
            }
        }

        public string Dis_Price
        {
            get
            {
                return _Dis_Price;
            }
            set
            {
                _Dis_Price = value;
            }
        }

        public string Total_Other
        {
            get
            {
                return _Total_Other;
            }
            set
            {
                _Total_Other = value;
            }
        }

        /// <summary>
        /// Iwm_Constat, Iwm_Constat_no and Iwm_Label_Constat are three independent strings. Setting
        /// one leaves the other two as they were.
        /// </summary>
        public string Iwm_Constat
        {
            get
            {
                return _Iwm_Constat;
            }
            set
            {
                _Iwm_Constat = value;
            }
        }

        public string Iwm_Constat_no
        {
            get
            {
                return _Iwm_Constat_no;
            }
            set
            {
                _Iwm_Constat_no = value;
            }
        }

        public string Iwm_Label_Constat
        {
            get
            {
                return _Iwm_Label_Constat;
            }
            set
            {
                _Iwm_Label_Constat = value;
            }
        }


        public string Travaux_de_regie
        {
            get
            {
                return _Travaux_de_regie;
            }
            set
            {
                _Travaux_de_regie = value;
            }
        }

        /// <summary>
        /// repair_labor_cost and repair_material_cost are separate strings. Nothing in this class
        /// combines them with Provision_for_repair or REPAIR_COST_MIN, so any total is worked out
        /// by callers.
        /// </summary>
        public string repair_labor_cost
        {
            get
            {
                return _repair_labor_cost;
            }
            set
            {
                _repair_labor_cost = value;
            }
        }

        public string repair_material_cost
        {
            get
            {
                return _repair_material_cost;
            }
            set
            {
                _repair_material_cost = value;
            }
        }

        public string Provision_for_repair
        {
            get
            {
                return _Provision_for_repair;
            }
            set
            {
                _Provision_for_repair = value;
            }
        }

        public string Plumbing_maintenance
        {
            get
            {
                return _Plumbing_maintenance;
            }
            set
            {
                _Plumbing_maintenance = value;
            }
        }

        public string Pest_maintenance
        {
            get
            {
                return _Pest_maintenance;
            }
            set
            {
                _Pest_maintenance = value;
            }
        }

        public string Other_maintenance
        {
            get
            {
                return _Other_maintenance;
            }
            set
            {
                _Other_maintenance = value;
            }
        }

        public string Sewer_Line
        {
            get
            {
                return _Sewer_Line;
            }
            set
            {
                _Sewer_Line = value;
            }
        }

        public string UHC
        {
            get
            {
                return _UHC;
            }
            set
            {
                _UHC = value;
            }
        }

        public string VR
        {
            get
            {
                return _VR;
            }
            set
            {
                _VR = value;
            }
        }

        public string VE
        {
            get
            {
                return _VE;
            }
            set
            {
                _VE = value;
            }
        }

        public string Mold
        {
            get
            {
                return _Mold;
            }
            set
            {
                _Mold = value;
            }
        }

        /// <summary>
        /// Held as text like the others, with no minimum enforced. Compared as strings, "100" sorts
        /// before "90" because ordinal comparison looks at '1' against '9', so numeric checks must
        /// parse first.
        /// </summary>
        public string REPAIR_COST_MIN
        {
            get
            {
                return _REPAIR_COST_MIN;
            }
            set
            {
                _REPAIR_COST_MIN = value;
            }
        }

        /// <summary>
        /// Free text: the setter keeps the value exactly as given, including null or an empty
        /// string.
        /// </summary>
        public string Remarque
        {
            get
            {
                return _Remarque;
            }
            set
            {
                _Remarque = value;
            }
        }

        public string Quote_type
        {
            get
            {
                return _Quote_type;
            }
            set
            {
                _Quote_type = value;
            }
        }

        public string Condominum
        {
            get
            {
                return _Condominum;
            }
            set
            {
                _Condominum = value;
            }
        }

        /// <summary>
        /// Last value of the record. Like the rest it has no default, so a record made with new
        /// reads null here until assigned.
        /// </summary>
        public string Pest_Inspection
        {
            get
            {
                return _Pest_Inspection;
            }
            set
            {
                _Pest_Inspection = value;
            }
        }

        #endregion
    }

}
