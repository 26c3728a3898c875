/*
 * Defines a name-only entry and a static list that the static constructor seeds with one entry,
 * "Attente de paiement". The Etat_Paiement property exposes that field directly, so replacing the
 * list, or setting it to null, affects every later reader in the process.
 */
using System.Collections.Generic;
namespace Torlavo.Virtualisation
{
	public class C_Base_centrale_Etat_Paiement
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
		  public C_Base_centrale_Etat_Paiement(){}
		  public C_Base_centrale_Etat_Paiement(string __Nom)
		{ 
			this.Nom = __Nom;
		}
	}
	public class Liste_C_Base_centrale_Etat_Paiement
	{
				private static List<C_Base_centrale_Etat_Paiement> _Etat_Paiement;
static Liste_C_Base_centrale_Etat_Paiement()
{

#region classique
Etat_Paiement = new List<C_Base_centrale_Etat_Paiement>()
{ 
new C_Base_centrale_Etat_Paiement() {  Nom = "Attente de paiement" },
};
#endregion
}
public Liste_C_Base_centrale_Etat_Paiement()
{
 } 
 
  public static List<C_Base_centrale_Etat_Paiement> Etat_Paiement
 { 
 get      
 {
return _Etat_Paiement;
 }
 set
{
_Etat_Paiement = value; 
 }
 }
public static void Creer_Etat_Paiement()
 { 
 }
 }
}
