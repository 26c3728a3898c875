/*
 * Wraps a ref_parties string and a NomParties string in read/write properties; both stay null when
 * the parameterless constructor is used.
 */
using System.Data.SQLite;
using Torlavo.StandardBDD;

namespace Torlavo.Virtualisation
{
	class C_EP_Commentaires
	{

		private string _ref_parties;
		private string _NomParties;

		public C_EP_Commentaires()
		{
		}

		/// <summary>
		/// Copies the arguments straight into the fields, without any check on their content.
		/// </summary>
		public C_EP_Commentaires(string __ref_parties, string __NomParties)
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
