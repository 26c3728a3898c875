/*
 * Represents one criteria row as eighteen simple properties, each backed by its own private field
 * with no checks or conversions. There are two long properties, @ref and numero. The sixteen
 * strings are Chapitre, N_crietere_doublon, N_crietere, Criteres, Status, Points, Hotel_1 to
 * Hotel_5, Precisions, Details, Decalage, visite_mystere and chambre. You can create a row empty
 * and then set its properties, or pass every value at once to the long constructor. Clone yields a
 * separate copy. The layout matches C_Hotels_C_Criteres and C_Hotels_M_Criteres.
 */
using System;

namespace Torlavo.Virtualisation
{
    public class C_Hotels_RL_Criteres : ICloneable
    {    
    // Déclaration des attributs ********************************************************
        private long _ref;
        private string _Chapitre;
        private string _N_crietere_doublon;
        private string _N_crietere;
        private string _Criteres;
        private string _Status;
        private string _Points;
        private string _Hotel_1;
        private string _Hotel_2;
        private string _Hotel_3;
        private string _Hotel_4;
        private string _Hotel_5;
        private string _Precisions;
        private long _numero;
        private string _Details;
        private string _Decalage;
        private string _visite_mystere;
        private string _chambre;
        
        /// <summary>
        /// ref is a C# keyword, so the @ is part of how every caller has to name this property.
        /// </summary>
        public long @ref {
            get {return _ref;} 
            set {_ref = value;} 
        }
        
        public string Chapitre {
            get {return _Chapitre;} 
            set {_Chapitre = value;} 
        }

        public string N_crietere_doublon {
            get {return _N_crietere_doublon;} 
            set {_N_crietere_doublon = value;} 
        }

        public string N_crietere {
            get {return _N_crietere;} 
            set {_N_crietere = value;} 
        }

        public string Criteres {
            get {return _Criteres;} 
            set {_Criteres = value;} 
        }

        public string Status {
            get {return _Status;} 
            set {_Status = value;} 
        }

        /// <summary>
        /// Points accepts any string, so turning it into a number is left to the code that reads
        /// it.
        /// </summary>
        public string Points {
            get {return _Points;} 
            set {_Points = value;} 
        }

        /// <summary>
        /// The hotel values are held in five fixed properties, Hotel_1 to Hotel_5, rather than a
        /// collection.
        /// </summary>
        public string Hotel_1 {
            get {return _Hotel_1;} 
            set {_Hotel_1 = value;} 
        }

        public string Hotel_2 {
            get {return _Hotel_2;} 
            set {_Hotel_2 = value;} 
        }

        public string Hotel_3 {
            get {return _Hotel_3;} 
            set {_Hotel_3 = value;} 
        }

        public string Hotel_4 {
            get {return _Hotel_4;} 
            set {_Hotel_4 = value;} 
        }

        public string Hotel_5 {
            get {return _Hotel_5;} 
            set {_Hotel_5 = value;} 
        }

        public string Precisions {
            get {return _Precisions;} 
            set {_Precisions = value;} 
        }

        public long numero {
            get {return _numero;} 
            set {_numero = value;} 
        }

        public string Details {
            get {return _Details;} 
            set {_Details = value;} 
        }

        public string Decalage {
            get {return _Decalage;} 
            set {_Decalage = value;} 
        }

        public string visite_mystere {
            get {return _visite_mystere;} 
            set {_visite_mystere = value;} 
        }

        public string chambre {
            get {return _chambre;} 
            set {_chambre = value;} 
        }

        /// <summary>
        /// After this constructor, every string field is null and both long fields are 0.
        /// </summary>
        public C_Hotels_RL_Criteres() {
        }

        /// <summary>
        /// Values are matched to fields purely by position. Because sixteen of the parameters are
        /// strings, a misordered call compiles without complaint and fills the wrong fields.
        /// __Précisions, written with an accent, is stored in _Precisions.
        /// </summary>
        public C_Hotels_RL_Criteres(long __ref, string __Chapitre, string __N_crietere_doublon, string __N_crietere, string __Criteres, string __Status, string __Points, string __Hotel_1, string __Hotel_2, string __Hotel_3, string __Hotel_4, string __Hotel_5, string __Précisions, long __numero, string __Details, string __Decalage, string __visite_mystere, string __chambre)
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
            _Precisions = __Précisions;
            _numero = __numero;
            _Details = __Details;
            _Decalage = __Decalage;
            _visite_mystere = __visite_mystere;
            _chambre = __chambre;
        }

        /// <summary>
        /// MemberwiseClone copies all eighteen fields. They hold only longs and immutable strings,
        /// so the clone and the source can be changed apart from each other. Callers cast the
        /// returned object back to C_Hotels_RL_Criteres.
        /// </summary>
        public object Clone()
        {
            var clone = (C_Hotels_RL_Criteres)this.MemberwiseClone();
            return clone;
        }

    } //Fin public class C_Hotels_RL_Criteres
}
