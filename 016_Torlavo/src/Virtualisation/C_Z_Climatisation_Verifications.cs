/*
 * Holds one row of eight text values: an Index, two key strings, the checked item, three separate
 * status strings and a comment, each behind a property that reads and writes its field directly.
 */
using System;
using System.Data.OleDb;

namespace Torlavo.Virtualisation
{
    public class C_Z_Climatisation_Verifications
    {
        private string _Index = "";
        private string _ClefComposantBatiment = "";
        private string _ClefComposant = "";
        private string _Verification = "";
        /// <summary>
        /// OK, NonOK and SO are independent strings, so nothing here stops more than one of them
        /// from being filled or all three from staying empty.
        /// </summary>
        private string _OK = "";
        private string _NonOK = "";
        private string _SO = "";
        private string _Commentaires = "";

        public string Index { get => _Index; set => _Index = value; }
        public string ClefComposantBatiment { get => _ClefComposantBatiment; set => _ClefComposantBatiment = value; }
        public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }
        public string Verification { get => _Verification; set => _Verification = value; }
        public string OK { get => _OK; set => _OK = value; }
        public string NonOK { get => _NonOK; set => _NonOK = value; }
        public string SO { get => _SO; set => _SO = value; }
        public string Commentaires { get => _Commentaires; set => _Commentaires = value; }
    }
}
