/*
 * Defines an entry pairing ref_parties with NomParties and a static list of such entries that the
 * whole process shares. Reading Carrez_Justification builds the list empty the first time.
 * Carrez_Justification_SansCreation gets or sets the same field without building it, so it may
 * return null.
 */
using System.Collections.Generic;
namespace Torlavo.Virtualisation
{
	public class C_Carrez_Justification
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
		  public C_Carrez_Justification(){}
		  public C_Carrez_Justification(string __ref_parties,string __NomParties)
		{ 
			this.ref_parties = __ref_parties;
			this.NomParties = __NomParties;
		}
	}
	public class Liste_Carrez_Justification
	{
		private static List<C_Carrez_Justification> _Carrez_Justification;
		  public static List<C_Carrez_Justification> Carrez_Justification
		 {
			 get
			{
				// Null here covers both first use and a null assigned through either setter. In
				// both cases a new empty list is built before it is returned.
				if (_Carrez_Justification == null)
				{
					Liste_Carrez_Justification.Creer_Liste_Carrez_Justification();
				}
				return _Carrez_Justification;
			 }
			 set
			{
					_Carrez_Justification = value;
			 }
		 }
		public static List<C_Carrez_Justification> Carrez_Justification_SansCreation
		 {
			 get
			{
					return _Carrez_Justification;
			 }
			 set
			{
					_Carrez_Justification = value;
			 }
		 }
		public static void Creer_Liste_Carrez_Justification()
	 	{
	Carrez_Justification = 
	 new List<C_Carrez_Justification>()
	 {
	};
	 } 
	 }
	}
