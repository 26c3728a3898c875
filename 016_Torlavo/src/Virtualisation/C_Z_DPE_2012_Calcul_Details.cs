/*
 * Merges a list of energy calculation lines into grouped totals, keyed either by Type alone or by
 * Type and Energie together. Grouper_Calcul_Details walks the input in order. The first line of
 * each key is copied through the copy constructor into a new output entry, and each later line
 * with that key is folded into that entry by Ajouter. Groups come out in the order their first
 * member was met, and the input objects are left unchanged.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
	public class C_Z_DPE_2012_Calcul_Details
	{
		private string _Type = "";
		/// <summary>
		/// A_compter starts true; grouping keeps the first member's flag because Ajouter never
		/// combines it.
		/// </summary>
		private bool _A_compter = true;
		private double _Cout = 0.0;
		private string _Clef_Abonnement = "";
		private double _Clef_Abonnement_nb_appart_ind = 0.0;
		private string _Energie = "";
		private double _EP = 0.0;
		private double _EF_PCI = 0.0;
		private double _EF_PCS = 0.0;
		private double _CO2 = 0.0;
		private string _Details = "";
		private double _ERenouvelable = 0.0;
		private double _Pch_requise = 0.0;
		private string _Description = "";
		private string _Clef_groupe_composant = "";
		private double _Quantite_Unite_origine = 0.0;
		private string _Unite_origine = "";

		/// <summary>
		/// Selects the grouping key: Usage groups on Type only, and Usage_energie groups on Type
		/// and Energie together.
		/// </summary>
		public enum Grouper_Calcul_Details_type
		{
			Usage,
			Usage_energie
		}

		public static List<C_Z_DPE_2012_Calcul_Details> Grouper_Calcul_Details(List<C_Z_DPE_2012_Calcul_Details> liste__Calcul_Details, Grouper_Calcul_Details_type _type)
		{
			var _L_Calcul_Details_output = new List<C_Z_DPE_2012_Calcul_Details>();
			foreach(var _Calcul_Details in liste__Calcul_Details)
			{
				// Copies the groups built so far and narrows the copy to those sharing the current
				// line's key, only to learn whether such a group already exists.
				var _LGrouped = _L_Calcul_Details_output.ToList();

				// Constitue la liste des éléments d'où filtrer par le groupe.
				switch(_type)
				{
					// Any value outside the enum falls through to Usage grouping, both here and in
					// the search below, so the two switches must stay in step.
					default:
					case Grouper_Calcul_Details_type.Usage:
						_LGrouped = _LGrouped.Where
						(
							x => x.Type == _Calcul_Details.Type
						).ToList();
						break;

					case Grouper_Calcul_Details_type.Usage_energie:
						_LGrouped = _LGrouped.Where
						(
							x => x.Type == _Calcul_Details.Type
							&& x.Energie == _Calcul_Details.Energie
						).ToList();
						break;
				}

				var _nbr = _LGrouped.Count;

				// Example with Usage: the lines (Chauffage, Gaz, EP 10), (Chauffage, Elec, EP 5)
				// and (ECS, Gaz, EP 3) give two groups, Chauffage with EP 15 and ECS with EP 3;
				// Usage_energie keeps all three apart.
				if(_nbr == 0)	// Un groupe est à créer
				{
					// A copy is stored instead of the input line, so later Ajouter calls add into
					// the copy and never alter the caller's objects.
					var _Calcul_Details_new = new C_Z_DPE_2012_Calcul_Details(_Calcul_Details);
					_L_Calcul_Details_output.Add(_Calcul_Details_new);
				}
				else if(_nbr>0){
					// Finds the group again using the same key test. A group is created only when
					// none matches, so there is at most one group per key, and the break stops a
					// line from being added twice.
					for(int i = 0; i<_L_Calcul_Details_output.Count; i++)
					{
						var _Calcul_Details_addto = _L_Calcul_Details_output[i];

						/***
						 * Determiner le groupe.
						 * */
						bool __estDansLeGroupe = false;
						switch(_type)
						{
							default:
							case Grouper_Calcul_Details_type.Usage:
								__estDansLeGroupe = (_Calcul_Details_addto.Type == _Calcul_Details.Type);
								break;

							case Grouper_Calcul_Details_type.Usage_energie:
								__estDansLeGroupe = (_Calcul_Details_addto.Type == _Calcul_Details.Type && _Calcul_Details_addto.Energie == _Calcul_Details.Energie);
								break;
						}

						// Ajoute au groupe correspondant.
						if(__estDansLeGroupe == true)
						{
							_Calcul_Details_addto.Ajouter(_Calcul_Details);
							break;
						}
					}
				}
			}

			return _L_Calcul_Details_output;
		}

		public C_Z_DPE_2012_Calcul_Details()
		{ }

		/// <summary>
		/// Copies every field one by one; a field added to the class must also be added here, or
		/// grouped results will lose it.
		/// </summary>
		public C_Z_DPE_2012_Calcul_Details(C_Z_DPE_2012_Calcul_Details _C_Calcul_DPE_Details)
		{
			this.Type= _C_Calcul_DPE_Details.Type;
			this.A_compter = _C_Calcul_DPE_Details.A_compter;
			this.Cout = _C_Calcul_DPE_Details.Cout;
			this.Clef_Abonnement = _C_Calcul_DPE_Details.Clef_Abonnement;
			this.Clef_Abonnement_nb_appart_ind = _C_Calcul_DPE_Details.Clef_Abonnement_nb_appart_ind;
			this.Energie= _C_Calcul_DPE_Details.Energie;
			this.EP= _C_Calcul_DPE_Details.EP;
			this.EF_PCI = _C_Calcul_DPE_Details.EF_PCI;
			this.EF_PCS = _C_Calcul_DPE_Details.EF_PCS;
			this.CO2 = _C_Calcul_DPE_Details.CO2;
			this.Details  = _C_Calcul_DPE_Details.Details;
			this.ERenouvelable = _C_Calcul_DPE_Details.ERenouvelable;
			this.Pch_requise = _C_Calcul_DPE_Details.Pch_requise;
			this.Description = _C_Calcul_DPE_Details.Description;
			this.Clef_groupe_composant = _C_Calcul_DPE_Details.Clef_groupe_composant;
			this.Quantite_Unite_origine = _C_Calcul_DPE_Details.Quantite_Unite_origine;
			this.Unite_origine = _C_Calcul_DPE_Details.Unite_origine;
		}

		/// <summary>
		/// Folds another line into this one. Numeric totals are summed and Details is joined, while
		/// every other field keeps this instance's value, including Clef_Abonnement_nb_appart_ind,
		/// Description and A_compter. For Details values " a" and "b " the result is "a_b"; when
		/// this Details is still empty the result starts with "_".
		/// </summary>
		public void Ajouter(C_Z_DPE_2012_Calcul_Details _C_Calcul_DPE_Details)
		{
			// Concatene les champs types texte.
			this.Details = this.Details.Trim() + "_" + _C_Calcul_DPE_Details.Details.Trim();

			// Cumule les champs de type nombre.
			this.EP += _C_Calcul_DPE_Details.EP;
			this.EF_PCI += _C_Calcul_DPE_Details.EF_PCI;
			this.EF_PCS += _C_Calcul_DPE_Details.EF_PCS;
			this.CO2 += _C_Calcul_DPE_Details.CO2;
			this.ERenouvelable += _C_Calcul_DPE_Details.ERenouvelable;
			this.Cout += _C_Calcul_DPE_Details.Cout;
			this.Pch_requise += _C_Calcul_DPE_Details.Pch_requise;
			this.Quantite_Unite_origine += _C_Calcul_DPE_Details.Quantite_Unite_origine;
		}

		public string Type { get => _Type; set => _Type = value; }
		public bool A_compter { get => _A_compter; set => _A_compter = value; }
		public double Cout { get => _Cout; set => _Cout = value; }
		public string Clef_Abonnement { get => _Clef_Abonnement; set => _Clef_Abonnement = value; }
		public double Clef_Abonnement_nb_appart_ind { get => _Clef_Abonnement_nb_appart_ind; set => _Clef_Abonnement_nb_appart_ind = value; }
		public string Energie { get => _Energie; set => _Energie = value; }
		public double EP { get => _EP; set => _EP = value; }
		public double EF_PCI { get => _EF_PCI; set => _EF_PCI = value; }
		public double EF_PCS { get => _EF_PCS; set => _EF_PCS = value; }
		public double CO2 { get => _CO2; set => _CO2 = value; }
		public string Details { get => _Details; set => _Details = value; }
		public double ERenouvelable { get => _ERenouvelable; set => _ERenouvelable = value; }
		public double Pch_requise { get => _Pch_requise; set => _Pch_requise = value; }
		public string Description { get => _Description; set => _Description = value; }
		public string Clef_groupe_composant { get => _Clef_groupe_composant; set => _Clef_groupe_composant = value; }
		public double Quantite_Unite_origine { get => _Quantite_Unite_origine; set => _Quantite_Unite_origine = value; }
		public string Unite_origine { get => _Unite_origine; set => _Unite_origine = value; }
	}
}
