/*
 * Holds one record as an integer ID and twelve string fields, each kept in a private field and
 * exposed through a get/set property with no validation, defaults or logic of its own.
 */
using Torlavo.Outils_VB;
using System.Data.SqlClient;

namespace Torlavo.Virtualisation
{
	/// <summary>
	/// With no constructor declared, callers get the implicit parameterless one and fill the record
	/// through the setters afterwards.
	/// </summary>
	public class C_Z_Acteur
	{
		/// <summary>
		/// Stays 0 until ID is assigned; every string field stays null until its setter runs.
		/// </summary>
		private int _ID;
		private string _reference;
		private string _type;
		private string _nom;
		private string _adresse;
		private string _CP;
		private string _ville;
		private string _Pays;
		private string _Code_INSEE;
		private string _tel;
		private string _fax;
		private string _mail;
		private string _commentaire;


		/// <summary>
		/// Each setter stores whatever it receives unchanged, including null, empty or repeated
		/// values.
		/// </summary>
		public int ID
		{
			get { return _ID; }
			set { _ID = value; }
		}

		public string Pays
		{
			get { return _Pays; }
			set { _Pays = value; }
		}

		public string Code_INSEE
		{
			get { return _Code_INSEE; }
			set { _Code_INSEE = value; }
		}

		public string reference
		{
			get { return _reference; }
			set { _reference = value; }
		}

		public string type
		{
			get { return _type; }
			set { _type = value; }
		}

		public string nom
		{
			get { return _nom; }
			set { _nom = value; }
		}

		public string adresse
		{
			get { return _adresse; }
			set { _adresse = value; }
		}

		public string CP
		{
			get { return _CP; }
			set { _CP = value; }
		}

		public string ville
		{
			get { return _ville; }
			set { _ville = value; }
		}

		public string tel
		{
			get { return _tel; }
			set { _tel = value; }
		}

		public string fax
		{
			get { return _fax; }
			set { _fax = value; }
		}

		public string mail
		{
			get { return _mail; }
			set { _mail = value; }
		}

		public string commentaire
		{
			get { return _commentaire; }
			set { _commentaire = value; }
		}





	}
}
