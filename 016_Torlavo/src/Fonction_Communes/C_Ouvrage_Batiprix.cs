/*
 * Holds one work item of a costing answer: its identifiers, texts, labor figures, cost and flat
 * cost, its unit, and the list of C_Element_Batiprix that make it up. No property is computed from
 * another, so CostPrice is not derived here from the elements or the labor figures. The
 * parameterless constructor leaves references null and numbers at zero. The other constructor
 * takes every value in the same order in which the fields are declared.
 */
using System.Collections.Generic;

namespace Torlavo.Fonction_Communes
    {
    public class C_Ouvrage_Batiprix
        {
        #region Variables
        private string _description;
        /// <summary>
        /// LaborQuantity, LaborUnitCost and LaborFlatCost are kept as separate decimals; nothing in
        /// this class multiplies or adds them.
        /// </summary>
        private decimal _laborQuantity;
        private decimal _laborUnitCost;
        private decimal _laborFlatCost;
        private decimal _costPrice;
        /// <summary>
        /// MillesimeId is stored as given and nothing in this class reads it.
        /// </summary>
        private int _millesimeId;
        private List<C_Element_Batiprix> _elements;
        private int _id;
        private string _code;
        private string _label;
        private string _nomenclature;
        private decimal _flatCost;
        private C_Unit_Batiprix _unit;
        #endregion
        #region Constructors
        public C_Ouvrage_Batiprix() { }
        public C_Ouvrage_Batiprix(string description,
                                  decimal laborQuantity,
                                  decimal laborUnitCost,
                                  decimal laborFlatCost,
                                  decimal costPrice,
                                  int millesimeId,
                                  List<C_Element_Batiprix> elements,
                                  int id,
                                  string code,
                                  string label,
                                  string nomenclature,
                                  decimal flatCost,
                                  C_Unit_Batiprix unit)
            {
            _description = description;
            _laborQuantity = laborQuantity;
            _laborUnitCost = laborUnitCost;
            _laborFlatCost = laborFlatCost;
            _costPrice = costPrice;
            _millesimeId = millesimeId;
            // Elements and Unit keep the caller's objects rather than copies, so the caller's list
            // and this work item share any later changes.
            _elements = elements;
            _id = id;
            _code = code;
            _label = label;
            _nomenclature = nomenclature;
            _flatCost = flatCost;
            _unit = unit;
            }
        #endregion

        public string Description { get => _description; set => _description = value; }
        public decimal LaborQuantity { get => _laborQuantity; set => _laborQuantity = value; }
        public decimal LaborUnitCost { get => _laborUnitCost; set => _laborUnitCost = value; }
        public decimal LaborFlatCost { get => _laborFlatCost; set => _laborFlatCost = value; }
        public decimal CostPrice { get => _costPrice; set => _costPrice = value; }
        public int MillesimeId { get => _millesimeId; set => _millesimeId = value; }
        public List<C_Element_Batiprix> Elements { get => _elements; set => _elements = value; }
        public int Id { get => _id; set => _id = value; }
        public string Code { get => _code; set => _code = value; }
        public string Label { get => _label; set => _label = value; }
        public string Nomenclature { get => _nomenclature; set => _nomenclature = value; }
        public decimal FlatCost { get => _flatCost; set => _flatCost = value; }
        public C_Unit_Batiprix Unit { get => _unit; set => _unit = value; }
        }
    }
