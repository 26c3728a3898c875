/*
 * Stores a ref_parties string and a NomParties string, exposed as settable properties; the default
 * constructor leaves both null.
 */
using System.Data.SQLite;
using Torlavo.StandardBDD;

namespace Torlavo.Virtualisation
{
	class C_EDL_positions
	{

		private string _ref_parties;
		private string _NomParties;

		public C_EDL_positions()
		{
		}

		/// <summary>
		/// Assigns both values directly, so empty or null input is kept as is.
		/// </summary>
		public C_EDL_positions(string __ref_parties, string __NomParties)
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
