/*
 * Defines a row of eight strings, from @ref through Amelioration, and a static list of such rows.
 * The list field starts null, and the Ascenseur_criteres getter fills it with a new empty list on
 * its first read. There is no property that reads the field without creating it, so every read
 * through this class yields a list. Callers add rows to that shared instance, or replace it whole
 * through the setter.
 */
using System.Collections.Generic;
namespace Torlavo.Virtualisation
{
	public class C_Ascenseur_criteres
	{
		private string _ref;
		/// <summary>
		/// The @ prefix lets the C# keyword ref serve as a property name; callers write obj.@ref.
		/// </summary>
		public string @ref
		{
			get
			{;
				return _ref;
			}
			set{_ref = value;}
		}		private string _tableaux;
		public string tableaux
		{
			get
			{;
				return _tableaux;
			}
			set{_tableaux = value;}
		}		private string _Criteres;
		public string Criteres
		{
			get
			{;
				return _Criteres;
			}
			set{_Criteres = value;}
		}		private string _Presence;
		public string Presence
		{
			get
			{;
				return _Presence;
			}
			set{_Presence = value;}
		}		private string _Realisation;
		public string Realisation
		{
			get
			{;
				return _Realisation;
			}
			set{_Realisation = value;}
		}		private string _Etat_conservation;
		public string Etat_conservation
		{
			get
			{;
				return _Etat_conservation;
			}
			set{_Etat_conservation = value;}
		}		private string _Fonctionnement;
		public string Fonctionnement
		{
			get
			{;
				return _Fonctionnement;
			}
			set{_Fonctionnement = value;}
		}		private string _Amelioration;
		public string Amelioration
		{
			get
			{;
				return _Amelioration;
			}
			set{_Amelioration = value;}
		}
		  public C_Ascenseur_criteres(){}
		  /// <summary>
		  /// The arguments map one-to-one, in order, onto the eight properties. No check is made,
		  /// so null or empty strings are stored as they are.
		  /// </summary>
		  public C_Ascenseur_criteres(string __ref,string __tableaux,string __Criteres,string __Presence,string __Realisation,string __Etat_conservation,string __Fonctionnement,string __Amelioration)
		{ 
			this.@ref = __ref;
			this.tableaux = __tableaux;
			this.Criteres = __Criteres;
			this.Presence = __Presence;
			this.Realisation = __Realisation;
			this.Etat_conservation = __Etat_conservation;
			this.Fonctionnement = __Fonctionnement;
			this.Amelioration = __Amelioration;
		}
	}
	public class Liste_Ascenseur_criteres
	{
		private static List<C_Ascenseur_criteres> _Ascenseur_criteres;
		  public static List<C_Ascenseur_criteres> Ascenseur_criteres
		 {
			 get
			{
				// If null is assigned through the setter, the next read here creates a new empty
				// list.
				if (_Ascenseur_criteres == null)
				{
					Liste_Ascenseur_criteres.Creer_Ascenseur_criteres();
				}
				return _Ascenseur_criteres;
			 }
			 set
			{
					_Ascenseur_criteres = value;
			 }
		 }
		public static void Creer_Ascenseur_criteres()
	 	{
	Ascenseur_criteres = 
	 new List<C_Ascenseur_criteres>()
	 {
	};
	 } 
	 }
	}
