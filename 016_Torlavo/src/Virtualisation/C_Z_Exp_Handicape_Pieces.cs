/*
 * Pairs a room name with a plan as two strings, together with an id and a component key.
 */
namespace Torlavo.Virtualisation
{
	public class C_Z_Exp_Handicape_Pieces
	{
		private string _id;
		private string _Piece;
		private string _Plan;
		private string _ClefComposant;

		public C_Z_Exp_Handicape_Pieces()
		{
		}
		/// <summary>
		/// The two-argument constructor sets id and ClefComposant to null explicitly, leaving them
		/// as the default constructor does.
		/// </summary>
		public C_Z_Exp_Handicape_Pieces(string __piece, string __Plan)
		{
			this.id = null;
			this.Piece = __piece;
			this.Plan = __Plan;
			this.ClefComposant = null;
		}
		public string id { get => _id; set => _id = value; }
		public string Piece { get => _Piece; set => _Piece = value; }
		public string Plan { get => _Plan; set => _Plan = value; }
		public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }
	}
}
