/*
 * Keeps a table of b coefficients as rows of strings in a static list owned by
 * Liste_DPE_Coefficients_b. Each C_DPE_Coefficients_b row carries an id, a clef_index, a
 * rapport_des_surfaces value and sixteen coefficient columns: four prefixes ENI_INI, ENI_II,
 * EI_INI and EI_II, each with suffixes 00, 03, 30 and 90. Callers fill and read the list through
 * DPE_Coefficients_b, which creates it on first read, or through DPE_Coefficients_b_SansCreation,
 * which leaves it null until something creates it.
 */
using System.Collections.Generic;

namespace Torlavo.mDPE
{
    class C_DPE_Coefficients_b
    {
        private string _id;
        public string id
        {
            get => this._id;
            set => this._id = value;
        }
        string _clef_index;
        public string clef_index
        {
            get => this._clef_index;
            set => this._clef_index = value;
        }
        /// <summary>
        /// Stored as text like every column; no parsing or range check happens here, so a caller
        /// that needs a number must convert it.
        /// </summary>
        string _rapport_des_surfaces;
        public string rapport_des_surfaces
        {
            get => this._rapport_des_surfaces;
            set => this._rapport_des_surfaces = value;
        }
        /// <summary>
        /// The sixteen coefficient columns come in four blocks of four, each block with the same
        /// suffix order 00, 03, 30, 90; a column left unset stays null.
        /// </summary>
        string _ENI_INI_00;
        public string ENI_INI_00
        {
            get => this._ENI_INI_00;
            set => this._ENI_INI_00 = value;
        }
        string _ENI_INI_03;
        public string ENI_INI_03
        {
            get => this._ENI_INI_03;
            set => this._ENI_INI_03 = value;
        }
        string _ENI_INI_30;
        public string ENI_INI_30
        {
            get => this._ENI_INI_30;
            set => this._ENI_INI_30 = value;
        }
        string _ENI_INI_90;
        public string ENI_INI_90
        {
            get => this._ENI_INI_90;
            set => this._ENI_INI_90 = value;
        }


        string _ENI_II_00;
        public string ENI_II_00
        {
            get => this._ENI_II_00;
            set => this._ENI_II_00 = value;
        }
        string _ENI_II_03;
        public string ENI_II_03
        {
            get => this._ENI_II_03;
            set => this._ENI_II_03 = value;
        }
        string _ENI_II_30;
        public string ENI_II_30
        {
            get => this._ENI_II_30;
            set => this._ENI_II_30 = value;
        }
        string _ENI_II_90;
        public string ENI_II_90
        {
            get => this._ENI_II_90;
            set => this._ENI_II_90 = value;
        }

        string _EI_INI_00;
        public string EI_INI_00
        {
            get => this._EI_INI_00;
            set => this._EI_INI_00 = value;
        }
        string _EI_INI_03;
        public string EI_INI_03
        {
            get => this._EI_INI_03;
            set => this._EI_INI_03 = value;
        }
        string _EI_INI_30;
        public string EI_INI_30
        {
            get => this._EI_INI_30;
            set => this._EI_INI_30 = value;
        }
        string _EI_INI_90;
        public string EI_INI_90
        {
            get => this._EI_INI_90;
            set => this._EI_INI_90 = value;
        }


        string _EI_II_00;
        public string EI_II_00
        {
            get => this._EI_II_00;
            set => this._EI_II_00 = value;
        }
        string _EI_II_03;
        public string EI_II_03
        {
            get => this._EI_II_03;
            set => this._EI_II_03 = value;
        }
        string _EI_II_30;
        public string EI_II_30
        {
            get => this._EI_II_30;
            set => this._EI_II_30 = value;
        }
        string _EI_II_90;
        public string EI_II_90
        {
            get => this._EI_II_90;
            set => this._EI_II_90 = value;
        }
    }
    class Liste_DPE_Coefficients_b
    {
        public Liste_DPE_Coefficients_b()
        {
        }
        /// <summary>
        /// Static and shared: every reader of DPE_Coefficients_b sees the same rows, and the empty
        /// constructor never touches them.
        /// </summary>
        static List<C_DPE_Coefficients_b> _DPE_Coefficients_b;
        

        /// <summary>
        /// Calling this again after rows are loaded does nothing, because it only creates a list
        /// when the field is null.
        /// </summary>
        public static void Creer_DPE_Coefficients_b()
        {
            if (Liste_DPE_Coefficients_b._DPE_Coefficients_b == null)
            {
                Liste_DPE_Coefficients_b._DPE_Coefficients_b = new List<C_DPE_Coefficients_b>();
            }
        }

        public static List<C_DPE_Coefficients_b> DPE_Coefficients_b
        {
            get
            {
                if (Liste_DPE_Coefficients_b._DPE_Coefficients_b == null)
                {
                    Liste_DPE_Coefficients_b.Creer_DPE_Coefficients_b();
                }
                return Liste_DPE_Coefficients_b._DPE_Coefficients_b;
            }
            // Assigning replaces the shared table for every caller; assigning null clears it, and
            // the next get starts an empty list.
            set => Liste_DPE_Coefficients_b._DPE_Coefficients_b = value;
        }
        /// <summary>
        /// Returns null before the list has been created, so a reader of this property must check
        /// for null.
        /// </summary>
        public static List<C_DPE_Coefficients_b> DPE_Coefficients_b_SansCreation
        {
            get => Liste_DPE_Coefficients_b._DPE_Coefficients_b;
            set => Liste_DPE_Coefficients_b._DPE_Coefficients_b = value;
        }
    }
}
