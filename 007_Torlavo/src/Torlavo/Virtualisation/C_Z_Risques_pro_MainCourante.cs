/*
 * Holds one record of eight string properties, plus a shared static table name that the static
 * constructor fills once, before the class is first used.
 */
namespace Torlavo.Virtualisation
{
	public class C_Z_Risques_pro_MainCourante
	{
		/// <summary>
		/// Public and writable, so any code can replace the value set in the static constructor,
		/// and every instance sees the same value.
		/// </summary>
		public static string Table_Z_RisquesPro_MainCourante;

		private string _ClefComposant;

		private string _DateMainCourante;

		private string _Demarche;

		private string _Personne;

		private string _Commentaire;

		private string _Qui;

		private string _Data_1;

		private string _Data_2;

		public string ClefComposant
		{
			get
			{
				return _ClefComposant;
			}
			set
			{
				_ClefComposant = value;
			}
		}

		/// <summary>
		/// The value is kept as text, and the setter does no parsing or format check.
		/// </summary>
		public string DateMainCourante
		{
			get
			{
				return _DateMainCourante;
			}
			set
			{
				_DateMainCourante = value;
			}
		}

		public string Demarche
		{
			get
			{
				return _Demarche;
			}
			set
			{
				_Demarche = value;
			}
		}

		public string Personne
		{
			get
			{
				return _Personne;
			}
			set
			{
				_Personne = value;
			}
		}

		public string Commentaire
		{
			get
			{
				return _Commentaire;
			}
			set
			{
				_Commentaire = value;
			}
		}

		public string Qui
		{
			get
			{
				return _Qui;
			}
			set
			{
				_Qui = value;
			}
		}

		public string Data_1
		{
			get
			{
				return _Data_1;
			}
			set
			{
				_Data_1 = value;
			}
		}

		public string Data_2
		{
			get
			{
				return _Data_2;
			}
			set
			{
				_Data_2 = value;
			}
		}

		/// <summary>
		/// Runs once, before the first instance is created or any static member is accessed.
		/// </summary>
		static C_Z_Risques_pro_MainCourante()
		{
			Table_Z_RisquesPro_MainCourante = StringDecryptor.GetString(1192958);
		}

		/// <summary>
		/// Leaves every property null until it is assigned.
		/// </summary>
		public C_Z_Risques_pro_MainCourante()
		{
		}
	}
}
