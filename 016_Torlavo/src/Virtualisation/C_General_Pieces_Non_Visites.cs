/*
 * Wraps the name of a single unvisited room, with a constructor that copies that name from another
 * instance.
 */
namespace Torlavo.Virtualisation
{
    public class C_General_Pieces_Non_Visites
    {
        private string _Pieces;      
        // Constructeurs
        public C_General_Pieces_Non_Visites() { }
        public C_General_Pieces_Non_Visites(string _p) { Pieces = _p; }
        public C_General_Pieces_Non_Visites(C_General_Pieces_Non_Visites __C_General_Pieces_Non_Visites) { Pieces = __C_General_Pieces_Non_Visites.Pieces; }
        public string Pieces
        {
            get { return _Pieces; }
            set { _Pieces = value; }
        }
    }
}
