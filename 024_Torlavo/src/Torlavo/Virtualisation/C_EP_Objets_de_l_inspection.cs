/*
 * Keeps the strings ref_parties and NomParties as get/set properties.
 * Liste_EP_Objets_de_l_inspection holds a shared static list of these objects.
 */
namespace Torlavo.Virtualisation
{
	internal class C_EP_Objets_de_l_inspection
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

		public C_EP_Objets_de_l_inspection()
		{
		}

		/// <summary>
		/// Assigns both strings through the properties without checks.
		/// </summary>
		public C_EP_Objets_de_l_inspection(string __ref_parties, string __NomParties)
		{
			ref_parties = __ref_parties;
			NomParties = __NomParties;
		}
	}
}
