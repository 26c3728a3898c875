/*
 * Defines an entry holding a name, a Bitmap and a Supprime flag, plus a static list of such
 * entries. The static constructor fills the list once, before the class is first used, with six
 * named states in a fixed order. The Etat_Dossier property then exposes that field directly. It
 * does not re-create the list, so assigning null makes later reads return null.
 */
using System.Collections.Generic;
using System.Drawing;
namespace Torlavo.Virtualisation
{
	public class C_Base_centrale_Etat_Dossier
	{
		private string _Nom;
		public string Nom
		{
			get
			{;
				return _Nom;
			}
			set{_Nom = value;}
		}
		private Bitmap _Image;
		public Bitmap Image
		{
			get
			{;
				return _Image;
			}
			set{_Image = value;}
		}
		private bool _Supprime;
		public bool Supprime
		{
			get
			{;
				return _Supprime;
			}
			set{_Supprime = value;}
		}
		  public C_Base_centrale_Etat_Dossier(){}
		  /// <summary>
		  /// Supprime defaults to false when it is omitted. The Bitmap is stored by reference, not
		  /// copied.
		  /// </summary>
		  public C_Base_centrale_Etat_Dossier(string __Nom, Bitmap __Image, bool __Supprime = false)
		{ 
			this.Nom = __Nom;
			this.Image = __Image;
			this.Supprime = __Supprime;
		}
	}
	public class Liste_C_Base_centrale_Etat_Dossier
	{
        private static List<C_Base_centrale_Etat_Dossier> _Etat_Dossier;
        static Liste_C_Base_centrale_Etat_Dossier()
        {
            #region classique
            // The entries use object initializers, so Image stays null for all six. The list keeps
            // the insertion order written here, with "Edition" at index 0.
            Etat_Dossier = new List<C_Base_centrale_Etat_Dossier>()
            { 
				new C_Base_centrale_Etat_Dossier() { Nom = "Edition",  Supprime = false },
				new C_Base_centrale_Etat_Dossier() { Nom = "Classé",  Supprime = false },
				new C_Base_centrale_Etat_Dossier() { Nom = "Terminé",  Supprime = false },
				new C_Base_centrale_Etat_Dossier() { Nom = "Terminé non facturé",  Supprime = false },
				new C_Base_centrale_Etat_Dossier() { Nom = "Regroupé",  Supprime = false },
				new C_Base_centrale_Etat_Dossier() { Nom = "Risque de doublon",  Supprime = false },
			};
            #endregion
        }
		public Liste_C_Base_centrale_Etat_Dossier()
		{
	 	}
	
		  public static List<C_Base_centrale_Etat_Dossier> Etat_Dossier
		 { 
			 get      
			 {
			return _Etat_Dossier;
			 }
			 set
			{
			_Etat_Dossier = value; 
			 }
		 }
		public static void Creer_Etat_Dossier()
	 	{
 		}
	}
}
