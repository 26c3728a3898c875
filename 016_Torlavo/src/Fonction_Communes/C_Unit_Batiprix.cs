/*
 * Holds a unit of measure as a label and a description, used by C_Element_Batiprix and
 * C_Ouvrage_Batiprix through their Unit property. Both strings are kept as given and start as null
 * with the parameterless constructor.
 */
namespace Torlavo.Fonction_Communes
    {
    public class C_Unit_Batiprix
        {
        #region Variables
        private string _description;
        private string _label;
        #endregion
        #region Constructors
        public C_Unit_Batiprix() { }
        public C_Unit_Batiprix(string description,
                               string label)
            {
            _description = description;
            _label = label;
            }
        #endregion

        public string Description { get => _description; set => _description = value; }
        public string Label { get => _label; set => _label = value; }
        }
    }
