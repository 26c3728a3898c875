/*
 * Pairs a ref_parties string with a NomParties string through read/write properties; the class is
 * public, so it is visible outside its assembly.
 */
using System.Data.SQLite;
using Torlavo.StandardBDD;

namespace Torlavo.Virtualisation
{
	public class C_EDL_observations_positions
	{

		private string _ref_parties;
		private string _NomParties;

		public C_EDL_observations_positions()
		{
		}

		/// <summary>
		/// Keeps the arguments exactly as passed, with no validation or trimming.
		/// </summary>
		public C_EDL_observations_positions(string __ref_parties, string __NomParties)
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
