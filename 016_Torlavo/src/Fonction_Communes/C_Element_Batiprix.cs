/*
 * Describes one element of a costing answer as a tree node. Each element carries its label,
 * prices, type and unit, plus a list of child elements of the same class, so nesting has no fixed
 * depth. Nothing here relates TotalPrice to UnitPrice or to the children; all values are kept as
 * given.
 */
using System.Collections.Generic;

namespace Torlavo.Fonction_Communes
    {
    public class C_Element_Batiprix
        {
        #region Variables
        int _id;
        string _label;
        string _description;
        string _nomenclature;
        int _order;
        decimal _totalPrice;
        decimal _unitPrice;
        string _elementType;
        C_Unit_Batiprix _unit;
        List<C_Element_Batiprix> _elements;
        #endregion
        #region Constructors
        /// <summary>
        /// Leaves every reference field null, Elements and Unit included, so code that walks the
        /// tree has to check for null before looping over children.
        /// </summary>
        public C_Element_Batiprix() { }
        public C_Element_Batiprix(int id,
                                  string label,
                                  string description,
                                  string nomenclature,
                                  int order,
                                  decimal totalPrice,
                                  decimal unitPrice,
                                  string elementType,
                                  C_Unit_Batiprix unit,
                                  List<C_Element_Batiprix> elements)
            {
            // The list and the unit are stored as the same objects the caller passed, so later
            // changes to them are seen through this element.
            _id = id;
            _label = label;
            _description = description;
            _nomenclature = nomenclature;
            _order = order;
            _totalPrice = totalPrice;
            _unitPrice = unitPrice;
            _elementType = elementType;
            _unit = unit;
            _elements = elements;
            }
        #endregion

        public int Id { get => _id; set => _id = value; }
        public string Label { get => _label; set => _label = value; }
        public string Description { get => _description; set => _description = value; }
        public string Nomenclature { get => _nomenclature; set => _nomenclature = value; }
        public int Order { get => _order; set => _order = value; }
        public decimal TotalPrice { get => _totalPrice; set => _totalPrice = value; }
        public decimal UnitPrice { get => _unitPrice; set => _unitPrice = value; }
        public string ElementType { get => _elementType; set => _elementType = value; }
        public C_Unit_Batiprix Unit { get => _unit; set => _unit = value; }
        public List<C_Element_Batiprix> Elements { get => _elements; set => _elements = value; }
        }
    }
