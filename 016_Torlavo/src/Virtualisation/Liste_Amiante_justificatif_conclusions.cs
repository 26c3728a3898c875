/*
 * Defines an entry pairing ref_parties with NomParties and a static list of such entries that the
 * whole process shares. Reading Amiante_justificatif_conclusions creates the list empty if the
 * field is null. The _SansCreation property gives raw access to the same field, without that
 * creation step.
 */
using System.Collections.Generic;
namespace Torlavo.Virtualisation
{
	public class C_Amiante_justificatif_conclusions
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
		  /// <summary>
		  /// The parameterless constructor leaves both strings null. The two-argument constructor
		  /// sets them through the properties, in order.
		  /// </summary>
		  public C_Amiante_justificatif_conclusions(){}
		  public C_Amiante_justificatif_conclusions(string __ref_parties,string __NomParties)
		{ 
			this.ref_parties = __ref_parties;
			this.NomParties = __NomParties;
		}
	}
	public class Liste_Amiante_justificatif_conclusions
	{
		private static List<C_Amiante_justificatif_conclusions> _Amiante_justificatif_conclusions;
		  public static List<C_Amiante_justificatif_conclusions> Amiante_justificatif_conclusions
		 {
			 get
			{
				if (_Amiante_justificatif_conclusions == null)
				{
					Liste_Amiante_justificatif_conclusions.Creer_Liste_Amiante_justificatif_conclusions();
				}
				return _Amiante_justificatif_conclusions;
			 }
			 set
			{
					_Amiante_justificatif_conclusions = value;
			 }
		 }
		public static List<C_Amiante_justificatif_conclusions> Amiante_justificatif_conclusions_SansCreation
		 {
			 get
			{
					return _Amiante_justificatif_conclusions;
			 }
			 set
			{
					_Amiante_justificatif_conclusions = value;
			 }
		 }
		/// <summary>
		/// Rebuilds the list through the public setter, so calling this directly discards any
		/// entries already in the list.
		/// </summary>
		public static void Creer_Liste_Amiante_justificatif_conclusions()
	 	{
	Amiante_justificatif_conclusions = 
	 new List<C_Amiante_justificatif_conclusions>()
	 {
	};
	 } 
	 }
	}
