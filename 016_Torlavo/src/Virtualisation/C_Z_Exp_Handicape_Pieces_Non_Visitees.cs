/*
 * Carries a string naming unvisited rooms and a component key, which the one-argument constructor
 * sets to null, as the default constructor also leaves it.
 */
namespace Torlavo.Virtualisation
{
	public class C_Z_Exp_Handicape_Pieces_Non_Visitees
	{
		private string _Pieces;
		private string _ClefComposant;

		public C_Z_Exp_Handicape_Pieces_Non_Visitees()
		{
		}
		public C_Z_Exp_Handicape_Pieces_Non_Visitees(string __Pieces)
		{
			this.Pieces = __Pieces;
			this.ClefComposant = null;
		}
		public string Pieces { get => _Pieces; set => _Pieces = value; }
		public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }
	}
}
