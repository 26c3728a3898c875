/*
 * Keeps one process-wide list of C_Amiante_commentaire_travaux in a static field. Reading
 * Amiante_commentaire_travaux creates the list empty when the field is null, while
 * Amiante_commentaire_travaux_SansCreation reads the same field without that step and can return
 * null.
 */
using System.Collections.Generic;
namespace Torlavo.Virtualisation
{
	public class Liste_Amiante_commentaire_travaux
	{
		private static List<C_Amiante_commentaire_travaux> _Amiante_commentaire_travaux;
		  public static List<C_Amiante_commentaire_travaux> Amiante_commentaire_travaux
		 {
			 get
			{
				if (_Amiante_commentaire_travaux == null)
				{
					Liste_Amiante_commentaire_travaux.Creer_Liste_Amiante_commentaire_travaux();
				}
				return _Amiante_commentaire_travaux;
			 }
			 set
			{
					_Amiante_commentaire_travaux = value;
			 }
		 }
		public static List<C_Amiante_commentaire_travaux> Amiante_commentaire_travaux_SansCreation
		 {
			 get
			{
					return _Amiante_commentaire_travaux;
			 }
			 set
			{
					_Amiante_commentaire_travaux = value;
			 }
		 }
		public static void Creer_Liste_Amiante_commentaire_travaux()
	 	{
	// Assigns through the property setter, so each call replaces the current list, and anything in
	// it, with a new empty one.
	Amiante_commentaire_travaux = 
	 new List<C_Amiante_commentaire_travaux>()
	 {
	};
	 } 
	 }
	}
