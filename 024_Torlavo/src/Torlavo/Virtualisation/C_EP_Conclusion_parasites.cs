/*
 * Holds two strings, ref_parties and NomParties, behind plain get/set properties.
 * Liste_EP_Conclusion_parasites keeps a shared static list of these objects.
 */
namespace Torlavo.Virtualisation
{
	internal class C_EP_Conclusion_parasites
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

		public C_EP_Conclusion_parasites()
		{
		}

		/// <summary>
		/// Assigns through the properties. The parameterless constructor leaves both strings null.
		/// </summary>
		public C_EP_Conclusion_parasites(string __ref_parties, string __NomParties)
		{
			ref_parties = __ref_parties;
			NomParties = __NomParties;
		}
	}
}
