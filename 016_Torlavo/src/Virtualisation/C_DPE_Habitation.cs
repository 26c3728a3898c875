/*
 * Describes one habitation data item: a key, a data id and name, a titles string, a value from
 * C_DPE_Habitation_Valeur and a kind from C_DPE_Habitation_Type, all set through plain properties.
 * Type_to_txt turns the kind into a lowercase French label, while
 * M_DPE_Habitation.C_DPE_Habitation_Valeur_to_txt labels the value.
 */
using Torlavo.DPE.Partage;
using Torlavo.DPE.Partage.Contrats;
using Torlavo.DPE.Partage.Enums;
using Torlavo.DPE.Partage.Text;
using Torlavo.Interface.Mobile.ModeleMobileBdD;
using Torlavo.Virtualisation.Fonction;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
	public class C_DPE_Habitation
	{
		private string _id_clef;

		private string _id_donnee;

		private string _nom_donnee;

		private C_DPE_Habitation_Valeur _valeur;

		private C_DPE_Habitation_Type _type;

		private string _titres;

		public string id_clef
		{
			get
			{
				return _id_clef;
			}
			set
			{
				_id_clef = value;
			}
		}

		public string id_donnee
		{
			get
			{
				return _id_donnee;
			}
			set
			{
				_id_donnee = value;
			}
		}

		public string nom_donnee
		{
			get
			{
				return _nom_donnee;
			}
			set
			{
				_nom_donnee = value;
			}
		}

		public C_DPE_Habitation_Valeur valeur
		{
			get
			{
				return _valeur;
			}
			set
			{
				_valeur = value;
			}
		}

		public C_DPE_Habitation_Type type
		{
			get
			{
				return _type;
			}
			set
			{
				_type = value;
			}
		}

		public string titres
		{
			get
			{
				return _titres;
			}
			set
			{
				_titres = value;
			}
		}

		/// <summary>
		/// Maps each of the six listed kinds to its label, e.g. Niveau1 gives "niveau 1". Any other
		/// enum value falls through the switch and returns null rather than an empty string.
		/// </summary>
		public string Type_to_txt()
		{
			string text = null;
			switch (type)
			{
				case C_DPE_Habitation_Type.Simplex:
					text = "simplex";
					break;
				case C_DPE_Habitation_Type.Duplex:
					text = "duplex";
					break;
				case C_DPE_Habitation_Type.Niveau1:
					text = "niveau 1";
					break;
				case C_DPE_Habitation_Type.Niveau2:
					text = "niveau 2";
					break;
				case C_DPE_Habitation_Type.Appartement:
					text = "appartement";
					break;
				case C_DPE_Habitation_Type.Maison:
					text = "maison";
					break;
			}
			return text;
		}
	}
}
