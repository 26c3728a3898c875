/*
 * Describes one piece of equipment through seven string properties that all start as empty
 * strings. Two copy constructors fill an object either from another instance or from a
 * C_Z_MoldInspection_Appareils, reading properties of the same names in the same order.
 */
namespace Torlavo.Virtualisation
{
    public class C_Mold_Inspection_Materiel
    {
        /// <summary>
        /// The empty-string defaults mean a new object has no null properties until a setter or
        /// constructor assigns one.
        /// </summary>
        private string _ClefComposant = "";
        private string _Name = "";
        private string _Type_Mesure = "";
        private string _Marque = "";
        private string _Modele = "";
        private string _Photo = "";
        private string _Commentaires = "";

        public C_Mold_Inspection_Materiel() { }
        /// <summary>
        /// Copies all seven values; a null argument throws NullReferenceException before any field
        /// is set.
        /// </summary>
        public C_Mold_Inspection_Materiel(C_Mold_Inspection_Materiel _composant)
        {
            this._ClefComposant = _composant.ClefComposant;
            this._Name = _composant.Name;
            this._Type_Mesure = _composant.Type_Mesure;
            this._Marque = _composant.Marque;
            this._Modele = _composant.Modele;
            this._Photo = _composant.Photo;
            this._Commentaires = _composant.Commentaires;
        }
        /// <summary>
        /// Converts from the other type field by field; a null value there replaces the
        /// empty-string default here, so null checks are still needed after conversion.
        /// </summary>
        public C_Mold_Inspection_Materiel(C_Z_MoldInspection_Appareils _composant)
        {
            this._ClefComposant = _composant.ClefComposant;
            this._Name = _composant.Name;
            this._Type_Mesure = _composant.Type_Mesure;
            this._Marque = _composant.Marque;
            this._Modele = _composant.Modele;
            this._Photo = _composant.Photo;
            this._Commentaires = _composant.Commentaires;
        }

        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }

        public string Name
        {
            get { return _Name; }
            set { _Name = value; }
        }

        public string Type_Mesure
        {
            get { return _Type_Mesure; }
            set { _Type_Mesure = value; }
        }

        public string Marque
        {
            get { return _Marque; }
            set { _Marque = value; }
        }

        public string Modele
        {
            get { return _Modele; }
            set { _Modele = value; }
        }

        public string Photo
        {
            get { return _Photo; }
            set { _Photo = value; }
        }

        public string Commentaires
        {
            get { return _Commentaires; }
            set { _Commentaires = value; }
        }
    }
}
