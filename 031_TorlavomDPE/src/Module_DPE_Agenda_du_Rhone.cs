/*
 * C_Recommandation_GRdF only holds data: each of its six properties reads and writes its own
 * private field with no checks, so the strings stay null and the cost stays 0 until they are set.
 * Mdl_DPE_Agenda's lookup accepts a surface and a type string but returns null for any input.
 */
using Microsoft.VisualBasic;
using DPE;
using Microsoft.Web.WebView2.Core;

namespace Torlavo.mDPE
{
	internal class C_Recommandation_GRdF
    {
		private string _Reumes;
		private string _Details;
		private string _XML_chauffage;
		private string _XML_ecs;
		private string _XML_Plafond;
		/// <summary>
		/// Starts at 0.0, and the setter applies no range check, so a negative cost is stored as
		/// given.
		/// </summary>
		private double _cout_reco;

		public string Reumes
		{
			get { return _Reumes; }
			set { _Reumes = value; }
		}

		public string Details
		{
			get { return _Details; }
			set { _Details = value; }
		}

		public string XML_chauffage
		{
			get { return _XML_chauffage; }
			set { _XML_chauffage = value; }
		}

		public string XML_ecs
		{
			get { return _XML_ecs; }
			set { _XML_ecs = value; }
		}

		public string XML_Plafond
		{
			get { return _XML_Plafond; }
			set { _XML_Plafond = value; }
		}

		public double cout_reco
		{
			get { return _cout_reco; }
			set { _cout_reco = value; }
		}
	}
	
	static class Mdl_DPE_Agenda
	{
		/// <summary>
		/// Returns null for every surface and type string, so no C_Recommandation_GRdF object ever
		/// comes from this call.
		/// </summary>
		public static C_Recommandation_GRdF Information_reco_Agenda_energie(double surface, string type_solution)
		{
			return null;
		}
	}
}
