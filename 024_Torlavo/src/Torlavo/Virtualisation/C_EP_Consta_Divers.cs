/*
 * Holds the strings ref_parties and NomParties as simple properties. Liste_EP_Consta_Divers stores
 * a static list of these.
 */
namespace Torlavo.Virtualisation
{
	internal class C_EP_Consta_Divers
	{
		private string _ref_parties;

		private string _NomParties;

		public string ref_parties
		{
			get
			{
				return _ref_parties;
			}
			set
			{
				_ref_parties = value;
			}
		}

		public string NomParties
		{
			get
			{
				return _NomParties;
			}
			set
			{
				_NomParties = value;
			}
		}

		public C_EP_Consta_Divers()
		{
		}

		/// <summary>
		/// Copies both arguments through the property setters without any checks.
		/// </summary>
		public C_EP_Consta_Divers(string __ref_parties, string __NomParties)
		{
			ref_parties = __ref_parties;
			NomParties = __NomParties;
		}
	}
}
