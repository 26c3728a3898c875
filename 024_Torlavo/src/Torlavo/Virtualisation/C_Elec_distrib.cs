/*
 * Keeps a ref_parties string and a NomParties string behind get/set properties; an instance from
 * the empty constructor has both null.
 */
using System.Data.SQLite;
using Torlavo.StandardBDD;

namespace Torlavo.Virtualisation
{
	class C_Elec_distrib
	{

		private string _ref_parties;
		private string _NomParties;

		public C_Elec_distrib()
		{
		}

		/// <summary>
		/// Takes both values as given, with no validation applied.
		/// </summary>
		public C_Elec_distrib(string __ref_parties, string __NomParties)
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
