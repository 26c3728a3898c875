/*
 * Holds per-room surface summaries: C_Z_Carrez_Resume stores numeric surfaces, with helpers that
 * pick a representative area and build printed comment text, while C_Z_Carrez_Resume_Base carries
 * similar identifying fields with every value as a string. The static sort helpers assign a newly
 * built list back through ref, so any other code still holding the old list object keeps the old
 * order.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using XML_Ralbenex;
using static Torlavo.Virtualisation.volume_Famille_Carrez;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Mutable record for one room: keys, location, lot name, four surface kinds, the HSP value and
    /// an annex flag, each stored in a private field behind a plain property.
    /// </summary>
    public class C_Z_Carrez_Resume
    {
        #region Variables locales
        private string _id_classement_champs;



        private string _ClefComposantPiece;
        private string _Localistion;
        private string _NomLot;
        private double _Surface_Carrez;
        private double _Surface_Habitable;
        private double _Surface_Au_Sol;
        private double _Surface_De_ref;
        private string _Commantaires;
        private double _HSP;
        private bool _Piece_Annexe;
        #endregion



        #region Méthodes et propriétés

        public string id_classement_champs { get => _id_classement_champs; set => _id_classement_champs = value; }

        /// <summary>
        /// Builds a new list ordered by id_classement_champs with the default string comparer and
        /// assigns it through ref; OrderBy is stable, so equal keys keep their earlier relative
        /// order, and null keys sort first. A null _liste makes LINQ throw ArgumentNullException.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_Carrez_Resume> _liste)
        {
            var triee = from C_Z in _liste
                        orderby C_Z.id_classement_champs ascending
                        select C_Z;
            _liste = triee.ToList();
        }

        /// <summary>
        /// Same approach keyed on Localistion; e.g. locations "Salon", null, "Cave" come back as
        /// null, "Cave", "Salon".
        /// </summary>
        public static void Trier_Localistion(ref List<C_Z_Carrez_Resume> _liste)
        {
            var triee = from C_Z in _liste
                        orderby C_Z.Localistion ascending
                        select C_Z;
            _liste = triee.ToList();
        }

        public C_Z_Carrez_Resume()
        { }


        /// <summary>
        /// Copies every value except _id_classement_champs, which stays null in the new instance;
        /// strings are immutable, so sharing them does not link the two objects. A null argument
        /// throws NullReferenceException.
        /// </summary>
        public C_Z_Carrez_Resume(C_Z_Carrez_Resume _C_Z_Carrez_Resume)
        {
            _ClefComposantPiece = _C_Z_Carrez_Resume.ClefComposantPiece;
            _Localistion = _C_Z_Carrez_Resume._Localistion;
            _NomLot = _C_Z_Carrez_Resume._NomLot;
            _Surface_Carrez = _C_Z_Carrez_Resume._Surface_Carrez;
            _Surface_Habitable = _C_Z_Carrez_Resume._Surface_Habitable;
            _Surface_Au_Sol = _C_Z_Carrez_Resume._Surface_Au_Sol;
            _Surface_De_ref = _C_Z_Carrez_Resume._Surface_De_ref;
            _Commantaires = _C_Z_Carrez_Resume._Commantaires;
            _HSP = _C_Z_Carrez_Resume._HSP;
            _Piece_Annexe = _C_Z_Carrez_Resume._Piece_Annexe;
        }

        public string ClefComposantPiece { get => _ClefComposantPiece; set => _ClefComposantPiece = value; }
        public string Localistion { get => _Localistion; set => _Localistion = value; }
        public string NomLot { get => _NomLot; set => _NomLot = value; }
        public double Surface_Carrez { get => _Surface_Carrez; set => _Surface_Carrez = value; }
        public double Surface_Habitable { get => _Surface_Habitable; set => _Surface_Habitable = value; }
        public double Surface_Au_Sol { get => _Surface_Au_Sol; set => _Surface_Au_Sol = value; }
        public double Surface_De_ref { get => _Surface_De_ref; set => _Surface_De_ref = value; }

        /// <summary>
        /// Ignores the habitable and reference surfaces; e.g. Carrez 10.2 and floor 11.5 return
        /// 11.5.
        /// </summary>
        public double Max_Surface()
        {
            return Math.Max(Surface_Carrez, Surface_Au_Sol);
        }

        /// <summary>
        /// Compares only the habitable and Carrez surfaces, e.g. habitable 9.8 and Carrez 10.2 give
        /// 10.2. The floor surface is used only when neither of them is positive.
        /// </summary>
        public double Max_Habitable_Carrez_fall_back_Sol()
        {
            double max = Math.Max(Surface_Habitable, Surface_Carrez);
            // Math.Max yields NaN when either input is NaN, and NaN > 0 is false, so a NaN
            // habitable or Carrez value also falls back to the floor surface.
            return max > 0 ? max : Surface_Au_Sol;
        }


        public string Commantaires { get => _Commantaires; set => _Commantaires = value; }
        public double HSP { get => _HSP; set => _HSP = value; }
        public bool Piece_Annexe { get => _Piece_Annexe; set => _Piece_Annexe = value; }

        /// <summary>
        /// No field of this object is read: the result is a fixed French sentence ending in an
        /// asterisk, followed by what Torlavo_Texte.Variable_Formate returns for the two keys.
        /// </summary>
        public string Commantaires_Pour_Impression()
        {

            return "Pour l’ensemble des locaux excepté les pièces annexes (locaux extérieurs, portefaix, caves et celliers non aménagés, emplacements de stationnement), *" +
                Torlavo_Texte.Variable_Formate("zCBL_CO_5", "Z_Carrez_Aide_HSP_c");

        }

        #endregion

    }


    /// <summary>
    /// String-only counterpart with generic Surface_1 to Surface_4 and Data1/Data2 slots; it has no
    /// sort, copy or conversion helpers, so callers fill and format each field themselves.
    /// </summary>
    public class C_Z_Carrez_Resume_Base
    {
        #region Variables locales
        private string _id_classement_champs;
        private string _ClefComposantPiece;
        private string _Localistion;
        private string _NomLot;
        private string _Surface_1;
        private string _Surface_2;
        private string _Surface_3;
        private string _Surface_4;
        private string _Commantaires;
        private string _Data1;
        private string _Data2;
        #endregion



        #region Méthodes et propriétés

        public string id_classement_champs { get => _id_classement_champs; set => _id_classement_champs = value; }
        public C_Z_Carrez_Resume_Base()
        { }


        public string ClefComposantPiece { get => _ClefComposantPiece; set => _ClefComposantPiece = value; }
        public string Localistion { get => _Localistion; set => _Localistion = value; }
        public string NomLot { get => _NomLot; set => _NomLot = value; }
        public string Surface_1 { get => _Surface_1; set => _Surface_1 = value; }
        public string Surface_2 { get => _Surface_2; set => _Surface_2 = value; }
        public string Surface_3 { get => _Surface_3; set => _Surface_3 = value; }
        public string Surface_4 { get => _Surface_4; set => _Surface_4 = value; }
        public string Commantaires { get => _Commantaires; set => _Commantaires = value; }
        public string Data1 { get => _Data1; set => _Data1 = value; }
        public string Data2 { get => _Data2; set => _Data2 = value; }

        #endregion

    }


}
