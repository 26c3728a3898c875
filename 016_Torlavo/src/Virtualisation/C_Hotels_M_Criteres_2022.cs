/*
 * Holds one row of criteria data in eighteen fields, two Int64 and sixteen strings, each exposed
 * through a get/set property that stores whatever it is given, null included. An object is either
 * built empty, leaving strings null and numbers zero, or filled by the eighteen-argument
 * constructor. Clone passes every field back into that constructor in the same order, so it yields
 * a separate object that shares the same string references. Strings are immutable, so setting a
 * property on the copy leaves the original unchanged.
 */
namespace Torlavo.Virtualisation
{
    using System;
    using System.ComponentModel.DataAnnotations;

    /// <summary>
    /// Implements ICloneable so a row can be copied through the non-generic interface; Clone
    /// returns object, so callers must cast the result back to this type.
    /// </summary>
    public class C_Hotels_M_Criteres_2022 : ICloneable
    {
        private System.Int64 _ref;
        private System.String _Chapitre;
        private System.String _N_crietere_doublon;
        private System.String _N_crietere;
        private System.String _Criteres;
        private System.String _Status;
        private System.String _Points;
        private System.String _Hotel_1;
        private System.String _Hotel_2;
        private System.String _Hotel_3;
        private System.String _Hotel_4;
        private System.String _Hotel_5;
        private System.String _Precisions;
        private System.Int64 _numero;
        private System.String _Details;
        private System.String _Decalage;
        private System.String _visite_mystere;
        private System.String _chambre;

        /// <summary>
        /// Leaves every string field null and both Int64 fields at zero, unlike the mold inspection
        /// classes, whose strings start as empty strings.
        /// </summary>
        public C_Hotels_M_Criteres_2022() { }

        /// <summary>
        /// Arguments are matched by position, with the two Int64 values first and fourteenth;
        /// swapping two string arguments still compiles and silently stores each value in the wrong
        /// property.
        /// </summary>
        public C_Hotels_M_Criteres_2022(System.Int64 __ref, System.String __Chapitre, System.String __N_crietere_doublon, System.String __N_crietere, System.String __Criteres, System.String __Status, System.String __Points, System.String __Hotel_1, System.String __Hotel_2, System.String __Hotel_3, System.String __Hotel_4, System.String __Hotel_5, System.String __Précisions, System.Int64 __numero, System.String __Details, System.String __Decalage, System.String __visite_mystere, System.String __chambre)
        {
            _ref = __ref;
            _Chapitre = __Chapitre;
            _N_crietere_doublon = __N_crietere_doublon;
            _N_crietere = __N_crietere;
            _Criteres = __Criteres;
            _Status = __Status;
            _Points = __Points;
            _Hotel_1 = __Hotel_1;
            _Hotel_2 = __Hotel_2;
            _Hotel_3 = __Hotel_3;
            _Hotel_4 = __Hotel_4;
            _Hotel_5 = __Hotel_5;
            // The accented parameter __Précisions feeds the unaccented field _Precisions.
            _Precisions = __Précisions;
            _numero = __numero;
            _Details = __Details;
            _Decalage = __Decalage;
            _visite_mystere = __visite_mystere;
            _chambre = __chambre;
        }

        /// <summary>
        /// The @ prefix lets the C# keyword ref serve as a property name; callers write item.@ref.
        /// </summary>
        public System.Int64 @ref { get { return _ref; } set { _ref = value; } }

        public System.String Chapitre { get { return _Chapitre; } set { _Chapitre = value; } }

        public System.String N_crietere_doublon { get { return _N_crietere_doublon; } set { _N_crietere_doublon = value; } }
        public System.String N_crietere { get { return _N_crietere; } set { _N_crietere = value; } }

        public System.String Criteres { get { return _Criteres; } set { _Criteres = value; } }

        public System.String Status { get { return _Status; } set { _Status = value; } }

        public System.String Points { get { return _Points; } set { _Points = value; } }

        public System.String Hotel_1 { get { return _Hotel_1; } set { _Hotel_1 = value; } }

        public System.String Hotel_2 { get { return _Hotel_2; } set { _Hotel_2 = value; } }

        public System.String Hotel_3 { get { return _Hotel_3; } set { _Hotel_3 = value; } }

        public System.String Hotel_4 { get { return _Hotel_4; } set { _Hotel_4 = value; } }

        public System.String Hotel_5 { get { return _Hotel_5; } set { _Hotel_5 = value; } }

        public System.String Precisions { get { return _Precisions; } set { _Precisions = value; } }

        public System.Int64 numero { get { return _numero; } set { _numero = value; } }

        public System.String Details { get { return _Details; } set { _Details = value; } }

        public System.String Decalage { get { return _Decalage; } set { _Decalage = value; } }

        public System.String visite_mystere { get { return _visite_mystere; } set { _visite_mystere = value; } }

        public System.String chambre { get { return _chambre; } set { _chambre = value; } }

        public object Clone()
        {
            // Fields are passed in the constructor's parameter order; a newly added field must be
            // added both to the constructor and to this call, or copies lose its value.
            C_Hotels_M_Criteres_2022 objet = new C_Hotels_M_Criteres_2022(_ref, _Chapitre, _N_crietere_doublon, _N_crietere, _Criteres, _Status, _Points, _Hotel_1, _Hotel_2, _Hotel_3, _Hotel_4, _Hotel_5, _Precisions, _numero, _Details, _Decalage, _visite_mystere, _chambre);
            return objet;
        }

    }
}
