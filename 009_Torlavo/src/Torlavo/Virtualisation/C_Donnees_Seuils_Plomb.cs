/*
 * Carries one threshold record: a number, a name and two decimal maxima. It is filled either by
 * the four-argument constructor or by setting the properties after the empty constructor, and
 * nothing checks the values or how the two maxima compare.
 */
#nullable disable

using System;


namespace Torlavo.Virtualisation
{
	#region Class C_Donnees_Seuils_Plomb : classe de gestion des données des seuils de plomb

	internal class C_Donnees_Seuils_Plomb
	{
		//Données de classe///////////////////////////
		//Numéro
		int _No;
		//Nom
		String _Nom;
		//Seuil Un
		Decimal _MaxSeuilUn;
		//Seuil Deux
		Decimal _MaxSeuilDeux;

		/// <summary>
		/// The empty constructor leaves the number and both maxima at zero and the name null.
		/// </summary>
		public C_Donnees_Seuils_Plomb()
		{
		}

		public C_Donnees_Seuils_Plomb(int no, string nom, decimal maxSeuilUn, decimal maxSeuilDeux)
		{
			_No = no;
			_Nom = nom;
			_MaxSeuilUn = maxSeuilUn;
			_MaxSeuilDeux = maxSeuilDeux;
		}

		public int No
		{
			get { return _No; }
			set { _No = value; }
		}

		public string Nom
		{
			get { return _Nom; }
			set { _Nom = value; }
		}

		public decimal MaxSeuilUn
		{
			get { return _MaxSeuilUn; }
			set { _MaxSeuilUn = value; }
		}

		public decimal MaxSeuilDeux
		{
			get { return _MaxSeuilDeux; }
			set { _MaxSeuilDeux = value; }
		}
	}
	#endregion
}
