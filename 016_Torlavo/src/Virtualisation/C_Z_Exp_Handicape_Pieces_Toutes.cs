/*
 * Holds one room entry with id, plan, component key and justification, plus a sort key
 * id_classement_champs that Trier_id_classement_champs uses to order a list of entries.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
	public class C_Z_Exp_Handicape_Pieces_Toutes
	{
		/// <summary>
		/// Entries whose sort key is never set keep "Z", so they sort after entries keyed "A" or
		/// "B".
		/// </summary>
		private string _id_classement_champs = "Z";
		public string id_classement_champs { get => _id_classement_champs; set => _id_classement_champs = value; }

		private string _id;
		private string _Piece;
		private string _Plan;
		private string _ClefComposant;
		private string _Justification;

		/// <summary>
		/// Replaces the caller's list with a new sorted list through ref. OrderBy is stable, so
		/// entries with equal keys keep their order: keys Z, A, Z become A, Z, Z, with the two Z
		/// entries in their original order.
		/// </summary>
		public static void Trier_id_classement_champs(ref List<C_Z_Exp_Handicape_Pieces_Toutes> _liste)
		{
			_liste = _liste.OrderBy(x => x.id_classement_champs).ToList();	//Ordre alphabétique croissant.
		}

		public C_Z_Exp_Handicape_Pieces_Toutes()
		{
		}
		public C_Z_Exp_Handicape_Pieces_Toutes(C_Z_Exp_Handicape_Pieces_Toutes _C_Z_Exp_Handicape_Pieces_Toutes)
		{
			this.id = _C_Z_Exp_Handicape_Pieces_Toutes.id;
			this.Piece = _C_Z_Exp_Handicape_Pieces_Toutes.Piece;
			this.Justification = _C_Z_Exp_Handicape_Pieces_Toutes.Justification;
			this.Plan = _C_Z_Exp_Handicape_Pieces_Toutes.Plan;
			this.ClefComposant = _C_Z_Exp_Handicape_Pieces_Toutes.ClefComposant;
		}

		public string id { get => _id; set => _id = value; }
		public string Piece { get => _Piece; set => _Piece = value; }
		public string Justification { get => _Justification; set => _Justification = value; }
		public string Plan { get => _Plan; set => _Plan = value; }
		public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }
	}
}
