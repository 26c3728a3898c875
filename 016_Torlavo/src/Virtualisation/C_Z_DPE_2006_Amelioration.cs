/*
 * Holds eleven text values, each kept in a private string field and read or written unchanged
 * through a public property. Nothing is validated, converted or defaulted, so a value reads null
 * until it is set.
 */
using System;

namespace Torlavo.Virtualisation
{
	public class C_Z_DPE_2006_Amelioration
	{
		private string _Resume;
		private string _Description;
		private string _Nouvelle_conso;
		private string _Investissement;
		private string _Economies;
		private string _Retour_sur_Invest;
		private string _Credit_impot;
		private string _Recommandation;
		private string _Commentaires;
		private string _Index;

		private string _Conso_CO2;

		/// <summary>
		/// The property is named Resumer while its field is _Resume, so callers and any name-based
		/// binding see Resumer.
		/// </summary>
		public string Resumer
		{
			get { return _Resume; }
			set { _Resume = value; }
		}

		public string Description
		{
			get { return _Description; }
			set { _Description = value; }
		}

		public string Nouvelle_conso
		{
			get { return _Nouvelle_conso; }
			set { _Nouvelle_conso = value; }
		}

		public string Investissement
		{
			get { return _Investissement; }
			set { _Investissement = value; }
		}

		public string Economies
		{
			get { return _Economies; }
			set { _Economies = value; }
		}

		public string Retour_sur_Invest
		{
			get { return _Retour_sur_Invest; }
			set { _Retour_sur_Invest = value; }
		}

		public string Credit_impot
		{
			get { return _Credit_impot; }
			set { _Credit_impot = value; }
		}

		public string Recommandation
		{
			get { return _Recommandation; }
			set { _Recommandation = value; }
		}

		public string Commentaires
		{
			get { return _Commentaires; }
			set { _Commentaires = value; }
		}

		/// <summary>
		/// Index is a string, so any ordering on it is textual rather than numeric: "10" sorts
		/// before "9".
		/// </summary>
		public string Index
		{
			get { return _Index; }
			set { _Index = value; }
		}

		public string Conso_CO2
		{
			get { return _Conso_CO2; }
			set { _Conso_CO2 = value; }
		}
	}
}
