/*
 * Describes one transaction-type data item: an id, a name from C_DPE_Autres_Type_transaction_Nom
 * and a value from C_DPE_Autres_Type_transaction_Valeur. nom_donnee_to_txt labels the name.
 * valeur_to_txt labels the value according to the name, because one value enum serves several
 * names: some names share the period labels of M_DPE_Autres_Type_transaction, others have their
 * own small mapping, and a few print the raw value.
 */
using Microsoft.VisualBasic.CompilerServices;
using System;
using Torlavo.Virtualisation.Fonction;

namespace Torlavo.Virtualisation
{
	public class C_DPE_Type_transaction
	{
		private string _id_donnee;

		private C_DPE_Autres_Type_transaction_Nom _nom_donnee;

		private C_DPE_Autres_Type_transaction_Valeur _valeur;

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

		public C_DPE_Autres_Type_transaction_Nom nom_donnee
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

		public C_DPE_Autres_Type_transaction_Valeur valeur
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

		/// <summary>
		/// Returns a label for each of the thirteen names listed. Any other name, such as Code,
		/// falls past the switch and yields null.
		/// </summary>
		public string nom_donnee_to_txt()
		{
			// text stays null; every matched case returns directly, so only unmatched names reach
			// the final return.
			string text = null;

			switch (this.nom_donnee)
			{
				case C_DPE_Autres_Type_transaction_Nom.Periode_de_construction:
					return "périodes de construction";
				case C_DPE_Autres_Type_transaction_Nom.Age_de_l_habitation:
					return "âge de l'habitation";
				case C_DPE_Autres_Type_transaction_Nom.Logement_recements_construit:
					return "Réglementation de construction de l'habitation";
				case C_DPE_Autres_Type_transaction_Nom.Nombre_de_logement:
					return "nombre de logements";
				case C_DPE_Autres_Type_transaction_Nom.type_batiment:
					return "type de bâtiment";
				case C_DPE_Autres_Type_transaction_Nom.Plenum:
					return "Plenumt";
				case C_DPE_Autres_Type_transaction_Nom.Place_de_parking:
					return "place de parking";
				case C_DPE_Autres_Type_transaction_Nom.Tyle_de_launage:
					return "type de launage";
				case C_DPE_Autres_Type_transaction_Nom.Archi_Dou_the_exterieur:
					return "Archi : Double paroi ext";
				case C_DPE_Autres_Type_transaction_Nom.Archi_Dou_the_partie_commune:
					return "Archi : Double paroi com";
				case C_DPE_Autres_Type_transaction_Nom.Nature_de_mur_exterieur_gauche_gauche:
					return "Nature de mur extérieur gauche gauche";
				case C_DPE_Autres_Type_transaction_Nom.Nombre_de_cages_escalier:
					return "nombre de cages escalier";
				case C_DPE_Autres_Type_transaction_Nom.Secteur:
					return "Secteur";
			}
			return text;
		}

		/// <summary>
		/// Names without a case (default) and values not expected under a name (the _ arms) return
		/// an empty string. The exception is the period mapping in M_DPE_Autres_Type_transaction,
		/// which returns null for values outside its six periods.
		/// </summary>
		public string valeur_to_txt()
		{
			switch (nom_donnee)
			{
				case C_DPE_Autres_Type_transaction_Nom.Age_de_l_habitation:
					// Age_de_l_habitation uses its own wording, so De_1949_a_1974 gives "Entre
					// 1949 et 1974" here, while Periode_de_construction below gives "de 1949 à
					// 1974" for the same value.
					return valeur switch
					{
						C_DPE_Autres_Type_transaction_Valeur.Avant_1948 => "Avant 1948",
						C_DPE_Autres_Type_transaction_Valeur.De_1949_a_1974 => "Entre 1949 et 1974",
						C_DPE_Autres_Type_transaction_Valeur.De_1975_A_1977 => "Entre 1975 et 1977",
						C_DPE_Autres_Type_transaction_Valeur.De_1978_A_2000 => "Entre 1978 et 2000",
						C_DPE_Autres_Type_transaction_Valeur._2001_a_2011 => "Entre 2001 et 2011",
						C_DPE_Autres_Type_transaction_Valeur._2012_a_nos_jours => "Depuis 2012",
						_ => "",
					};
				// Periode_de_construction and Code share the same period mapping.
				case C_DPE_Autres_Type_transaction_Nom.Periode_de_construction:
					return M_DPE_Autres_Type_transaction.C_DPE_Autres_Type_transaction_Valeur_to_txt(valeur);
				case C_DPE_Autres_Type_transaction_Nom.Code:
					return M_DPE_Autres_Type_transaction.C_DPE_Autres_Type_transaction_Valeur_to_txt(valeur);
				// These three names pass the enum value straight to Conversions.ToString instead
				// of going through a label table.
				case C_DPE_Autres_Type_transaction_Nom.Nombre_de_logement:
				case C_DPE_Autres_Type_transaction_Nom.Plenum:
				case C_DPE_Autres_Type_transaction_Nom.Place_de_parking:
					return Conversions.ToString(valeur);
				case C_DPE_Autres_Type_transaction_Nom.Logement_recements_construit:
					return valeur switch
					{
						C_DPE_Autres_Type_transaction_Valeur.Apres_RT_2012 => "après 2012",
						C_DPE_Autres_Type_transaction_Valeur.Avant_RT_2012 => "avant 2012",
						_ => "",
					};
				case C_DPE_Autres_Type_transaction_Nom.type_batiment:
					return valeur switch
					{
						C_DPE_Autres_Type_transaction_Valeur.Collectif => "Collectif",
						C_DPE_Autres_Type_transaction_Valeur.Individuel => "Individuel",
						_ => "",
					};
				case C_DPE_Autres_Type_transaction_Nom.Tyle_de_launage:
					return valeur switch
					{
						C_DPE_Autres_Type_transaction_Valeur.Prioritaire => "Launage interne Prioritaire",
						C_DPE_Autres_Type_transaction_Valeur.Secondaire => "Launage interne Secondaire",
						C_DPE_Autres_Type_transaction_Valeur.Exterieur => "Launage Extérieur",
						C_DPE_Autres_Type_transaction_Valeur.Aucun => "Pas de launage",
						_ => "",
					};
				case C_DPE_Autres_Type_transaction_Nom.Secteur:
					return valeur switch
					{
						C_DPE_Autres_Type_transaction_Valeur.Public => "Secteur Public ou Para public",
						C_DPE_Autres_Type_transaction_Valeur.Prive => "Secteur privé",
						C_DPE_Autres_Type_transaction_Valeur.Non_residentiel => "Locaux non résidentiels",
						_ => "",
					};
				default:
					return "";
			}
		}
	}
}
