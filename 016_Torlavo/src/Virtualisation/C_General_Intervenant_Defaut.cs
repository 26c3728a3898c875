/*
 * Plain data holder for one default intervener: a reference and type name plus a contact's
 * details. Each property reads and writes its private string field without validation, so every
 * value is null until set. Instances are collected in the shared static list of
 * Liste_General_Intervenant_Defaut.
 */
using System.Data.Common;
using System.Data.SqlClient;
using System.Net.Http.Headers;
using System.Runtime.InteropServices.ComTypes;
using static Torlavo.VariableGlobals.Modulte_Liste_Des_Variables_Globales;
using static Modulte_GeneriqueFonctions;

namespace Torlavo.Virtualisation
{
	public class C_General_Intervenant_Defaut
	{
		private string _Reference;
		private string _NomType;
		private string _Contact_Nom;
		private string _Contact_Societe;
		private string _Contact_Telephone;

		public string Reference
		{
			get
			{
				return _Reference;
			}
			set
			{
				_Reference = value;
			}
		}

		public string NomType
		{
			get
			{
				return _NomType;
			}
			set
			{
				_NomType = value;
			}
		}

		public string Contact_Nom
		{
			get
			{
				return _Contact_Nom;
			}
			set
			{
				_Contact_Nom = value;
			}
		}

		public string Contact_Societe
		{
			get
			{
				return _Contact_Societe;
			}
			set
			{
				_Contact_Societe = value;
			}
		}

		public string Contact_Telephone
		{
			get
			{
				return _Contact_Telephone;
			}
			set
			{
				_Contact_Telephone = value;
			}
		}
	}
}
