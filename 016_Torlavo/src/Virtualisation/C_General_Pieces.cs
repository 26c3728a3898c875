/*
 * Pairs a reference code with a name for a room entry, and keeps one process-wide static list of
 * those entries in Liste_General_Pieces. The General_Pieces getter creates the list lazily, while
 * General_Pieces_SansCreation reads the same field without creating it and so can return null.
 * Creer_Liste_General_Pieces seeds the list with a single default entry.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_General_Pieces
    {
        private string _refPieces;
        private string _NomPieces;

        // Constructeurs
        public C_General_Pieces() { }
        public C_General_Pieces(string __refPieces, string __NomPieces) 
        {
            this.refPieces = __refPieces;
            this.NomPieces = __NomPieces;
        }
        public string refPieces
        {
            get { return _refPieces; }
            set { _refPieces = value; }
        }
        public string NomPieces
        {
            get { return _NomPieces; }
            set { _NomPieces = value; }
        }
    }

    public class Liste_General_Pieces
    {
        static List<C_General_Pieces> _General_Pieces;

        public Liste_General_Pieces()
        {
        }
        public static void Creer_Liste_General_Pieces()
        {
            // The seed is added only while the backing field is still null. Once any list exists,
            // even an empty one assigned through a setter, nothing is added, so repeated calls
            // never duplicate the seed. Calling General_Pieces here creates the list before Add.
            if (_General_Pieces == null)
            {
                C_General_Pieces __C_General_Pieces = new C_General_Pieces("00001", "dataGridView_General_Pieces");
                General_Pieces.Add(__C_General_Pieces);
            }
        }

        public static List<C_General_Pieces> General_Pieces
        {
            get
            {
                if (_General_Pieces == null)
                {
                    _General_Pieces = new List<C_General_Pieces>();
                }
                return _General_Pieces;
            }
            set { _General_Pieces = value; }
        }
        public static List<C_General_Pieces> General_Pieces_SansCreation
        {
            get
            {                
                return _General_Pieces;
            }
            set { _General_Pieces = value; }
        }

    }
}
