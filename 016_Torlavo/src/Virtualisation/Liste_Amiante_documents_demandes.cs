/*
 * Defines a two-string entry (ref_parties, NomParties) and one static list of such entries. The
 * list is built empty on the first read of Amiante_documents_demandes.
 * Amiante_documents_demandes_SansCreation reads and writes the same field without building it.
 */
using System.Collections.Generic;
namespace Torlavo.Virtualisation
{
	public class C_Amiante_documents_demandes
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
		  public C_Amiante_documents_demandes(){}
		  public C_Amiante_documents_demandes(string __ref_parties,string __NomParties)
		{ 
			this.ref_parties = __ref_parties;
			this.NomParties = __NomParties;
		}
	}
	public class Liste_Amiante_documents_demandes
	{
		/// <summary>
		/// Both properties below share this field, so every caller sees and changes the same List
		/// instance, and items added through one property appear through the other.
		/// </summary>
		private static List<C_Amiante_documents_demandes> _Amiante_documents_demandes;
		  public static List<C_Amiante_documents_demandes> Amiante_documents_demandes
		 {
			 get
			{
				if (_Amiante_documents_demandes == null)
				{
					Liste_Amiante_documents_demandes.Creer_Liste_Amiante_documents_demandes();
				}
				return _Amiante_documents_demandes;
			 }
			 set
			{
					_Amiante_documents_demandes = value;
			 }
		 }
		public static List<C_Amiante_documents_demandes> Amiante_documents_demandes_SansCreation
		 {
			 get
			{
					// Returns the field unchanged, which is null before the first read of
					// Amiante_documents_demandes or any assignment.
					return _Amiante_documents_demandes;
			 }
			 set
			{
					_Amiante_documents_demandes = value;
			 }
		 }
		public static void Creer_Liste_Amiante_documents_demandes()
	 	{
	Amiante_documents_demandes = 
	 new List<C_Amiante_documents_demandes>()
	 {
	};
	 } 
	 }
	}
