/*
 * Holds a ref_parties and NomParties string pair; this one type fills the lists in
 * Liste_Elements_non_visites and its Amiante and Termite counterparts.
 */
using System.Data.SQLite;
using Torlavo.StandardBDD;

namespace Torlavo.Virtualisation
{
	class C_Elements_non_visites
	{

		private string _ref_parties;
		private string _NomParties;

		public C_Elements_non_visites()
		{
		}

		/// <summary>
		/// Assigns the arguments directly, so null or empty strings pass through.
		/// </summary>
		public C_Elements_non_visites(string __ref_parties, string __NomParties)
		{
			_ref_parties = __ref_parties;
			_NomParties = __NomParties;
		}

		public string ref_parties
		{
			get { return _ref_parties; }
			set { _ref_parties = value; }
		}

		public string NomParties
		{
			get { return _NomParties; }
			set { _NomParties = value; }
		}
	}
}
