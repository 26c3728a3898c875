/*
 * Defines an entry of two strings, ref_parties and NomParties, and a static list of such entries
 * held for the whole process. The Contr_Elec_App_Marque getter creates the list empty when the
 * field is null. The _SansCreation property gets and sets the same field directly and skips that
 * step.
 */
using System.Collections.Generic;
namespace Torlavo.Virtualisation
{
	public class C_Contr_Elec_App_Marque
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
		  public C_Contr_Elec_App_Marque(){}
		  public C_Contr_Elec_App_Marque(string __ref_parties,string __NomParties)
		{ 
			this.ref_parties = __ref_parties;
			this.NomParties = __NomParties;
		}
	}
	public class Liste_Contr_Elec_App_Marque
	{
		private static List<C_Contr_Elec_App_Marque> _Contr_Elec_App_Marque;
		  public static List<C_Contr_Elec_App_Marque> Contr_Elec_App_Marque
		 {
			 get
			{
				if (_Contr_Elec_App_Marque == null)
				{
					// Creer_Contr_Elec_App_Marque assigns through the public setter, so after this
					// call the field holds a non-null empty list.
					Liste_Contr_Elec_App_Marque.Creer_Contr_Elec_App_Marque();
				}
				return _Contr_Elec_App_Marque;
			 }
			 set
			{
					_Contr_Elec_App_Marque = value;
			 }
		 }
		public static List<C_Contr_Elec_App_Marque> Contr_Elec_App_Marque_SansCreation
		 {
			 get
			{
					// Can return null if neither the creating getter nor a setter has run yet.
					return _Contr_Elec_App_Marque;
			 }
			 set
			{
					_Contr_Elec_App_Marque = value;
			 }
		 }
		public static void Creer_Contr_Elec_App_Marque()
	 	{
	Contr_Elec_App_Marque = 
	 new List<C_Contr_Elec_App_Marque>()
	 {
	};
	 } 
	 }
	}
