/*
 * Mutable record describing one entry of an asbestos classification list, from category and
 * inspected part down to sampling details, indexes and a usage date range. Every property simply
 * reads and writes its private field with no checks, so strings start null, ints 0 and dates
 * DateTime.MinValue until set. Instances are what the static lists of the Liste_Amiante_* classes
 * hold.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Net.Http.Headers;
using System.Runtime.InteropServices.ComTypes;
using static Torlavo.VariableGlobals.Modulte_Liste_Des_Variables_Globales;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
	public class C_Divers_Amiante_Classement_liste
	{
		private string _Categorie;
		private string _Composant;
		private string _Partie;

		private string _Partie_Filtre_test_liste_B_C;

		private string _classe_norme;
		private string _Details_Prelevement;
		private string _Details_Sondage;
		private string _Classe_liste13_9;
		private int _index_photo_norme;
		private int _Index_norme;

		/// <summary>
		/// A date that is never assigned stays DateTime.MinValue, so an unset start or end of the
		/// usage range cannot be told apart from that value.
		/// </summary>
		private DateTime _dateDebutUtilisation;
		private DateTime _dateFinUtilisation;
		private int _idCategorie;
		/// <summary>
		/// Public field with no initializer, unlike the properties: it is null on each new
		/// instance, so a caller must assign a list before adding to it.
		/// </summary>
		public List<string> Classe_liste13_9_lst;
		/// <summary>The generic support, code and class of a work of the standard lists (003's Liste_Amiante_Norme*).</summary>
		public string Support_Generique { get; set; }
		public string Codif_Ouvrage { get; set; }
		public string Ouvrage_Classe { get; set; }

		public string Categorie
		{
			get
			{
				return _Categorie;
			}
			set
			{
				_Categorie = value;
			}
		}

		public string Composant
		{
			get
			{
				return _Composant;
			}
			set
			{
				_Composant = value;
			}
		}

		public string Partie
		{
			get
			{
				return _Partie;
			}
			set
			{
				_Partie = value;
			}
		}

		public string classe_norme
		{
			get
			{
				return _classe_norme;
			}
			set
			{
				_classe_norme = value;
			}
		}

		public string Details_Sondage
		{
			get
			{
				return _Details_Sondage;
			}
			set
			{
				_Details_Sondage = value;
			}
		}

		public string Details_Prelevement
		{
			get
			{
				return _Details_Prelevement;
			}
			set
			{
				_Details_Prelevement = value;
			}
		}

		public string Classe_liste13_9
		{
			get
			{
				return _Classe_liste13_9;
			}
			set
			{
				_Classe_liste13_9 = value;
			}
		}

		public int index_photo_norme
		{
			get
			{
				return _index_photo_norme;
			}
			set
			{
				_index_photo_norme = value;
			}
		}

		public int Index_norme
		{
			get
			{
				return _Index_norme;
			}
			set
			{
				_Index_norme = value;
			}
		}

		/// <summary>
		/// The three Display names given here are snake_case keys. Code that reads DisplayAttribute
		/// by reflection sees these strings instead of the property names, so renaming one changes
		/// what such code finds.
		/// </summary>
		[System.ComponentModel.DataAnnotations.Display(Name = "categorie_id")]
		public int IdCategorie
		{
			get
			{
				return this._idCategorie;
			}
			set
			{
				this._idCategorie = value;
			}
		}

		[System.ComponentModel.DataAnnotations.Display(Name = "date_debut_utilisation")]
		public DateTime DateDebutUtilisation
		{
			get
			{
				return this._dateDebutUtilisation;
			}
			set
			{
				this._dateDebutUtilisation = value;
			}
		}

		[System.ComponentModel.DataAnnotations.Display(Name = "date_fin_utilisation")]
		public DateTime DateFinUtilisation
		{
			get
			{
				return this._dateFinUtilisation;
			}
			set
			{
				this._dateFinUtilisation = value;
			}
		}

		public string Partie_Filtre_test_liste_B_C()
		{
			return default;
		}
	}

}
