/*
 * Defines a two-string entry that pairs ref_parties with NomParties, and a static, process-wide
 * list of such entries. The first read of Amiante_description_composant builds the list empty. The
 * _SansCreation property shares the same field but never builds it.
 */
using System.Collections.Generic;
namespace Torlavo.Virtualisation
{
	public class C_Amiante_description_composant
	{
		private string _ref_parties;
		public string ref_parties
		{
			get
			{;
				return _ref_parties;
			}
			set{_ref_parties = value;}
		}		private string _NomParties;
		public string NomParties
		{
			get
			{;
				return _NomParties;
			}
			set{_NomParties = value;}
		}
		  public C_Amiante_description_composant(){}
		  public C_Amiante_description_composant(string __ref_parties,string __NomParties)
		{ 
			this.ref_parties = __ref_parties;
			this.NomParties = __NomParties;
		}
	}
	public class Liste_Amiante_description_composant
	{
		private static List<C_Amiante_description_composant> _Amiante_description_composant;
		  public static List<C_Amiante_description_composant> Amiante_description_composant
		 {
			 get
			{
				// A null field gets a fresh empty list here, whether it was never set or was set
				// to null through either setter, so this getter does not return null.
				if (_Amiante_description_composant == null)
				{
					Liste_Amiante_description_composant.Creer_Liste_Amiante_description_composant();
				}
				return _Amiante_description_composant;
			 }
			 set
			{
					_Amiante_description_composant = value;
			 }
		 }
		/// <summary>
		/// Returns or replaces the field as it is, so it yields null until the list is created or
		/// assigned.
		/// </summary>
		public static List<C_Amiante_description_composant> Amiante_description_composant_SansCreation
		 {
			 get
			{
					return _Amiante_description_composant;
			 }
			 set
			{
					_Amiante_description_composant = value;
			 }
		 }
		public static void Creer_Liste_Amiante_description_composant()
	 	{
	Amiante_description_composant = 
	 new List<C_Amiante_description_composant>()
	 {
	};
	 } 
	 }
	}
