/*
 * Describes one component of a file as a set of texts, a surface value and several XML strings,
 * and offers a constructor that duplicates all sixteen fields of another instance. The class holds
 * no logic linking the XML fields to each other, so whatever code assigns them keeps them
 * consistent.
 */
namespace Torlavo.Virtualisation
{
	public class C_Z_Dossier_DPE_Composants
	{
		private string _Elements = "";
		private string _Elements_nom = "";
		/// <summary>
		/// Surface has no initializer, so it starts at 0, while every string field starts empty
		/// rather than null.
		/// </summary>
		private double _Surface;
		private string _Descriptions = "";
		private string _Descriptions_fiche_technique = "";
		private string _Descriptions_fiche_technique_supp = "";
		private string _Descriptions_photo = "";
		private string _Energie = "";
		private string _Deperditions = "";
		/// <summary>
		/// Five XML strings are kept side by side: the current XML, the state before modification,
		/// the changes made, the result and a 2012 copy. Nothing here derives one from another.
		/// </summary>
		private string _XML = "";
		private string _XML_avant_modif = "";
		private string _XML_modif_faites = "";
		private string _XML_Resultat = "";
		private string _Clef = "";
		private string _Clef_groupe_composant = "";
		private string _XML_bkp_2012 = "";

		public C_Z_Dossier_DPE_Composants()
		{

		}
		/// <summary>
		/// Copies all sixteen fields. Strings are immutable and Surface is a value, so the new
		/// instance can be changed without affecting the source.
		/// </summary>
		public C_Z_Dossier_DPE_Composants(C_Z_Dossier_DPE_Composants _C_Z_Dossier_DPE_Composants)
		{
			this.Elements = _C_Z_Dossier_DPE_Composants.Elements;
			this.Elements_nom = _C_Z_Dossier_DPE_Composants.Elements_nom;
			this.Surface = _C_Z_Dossier_DPE_Composants.Surface;
			this.Descriptions = _C_Z_Dossier_DPE_Composants.Descriptions;
			this.Descriptions_fiche_technique = _C_Z_Dossier_DPE_Composants.Descriptions_fiche_technique;
			this.Descriptions_fiche_technique_supp = _C_Z_Dossier_DPE_Composants.Descriptions_fiche_technique_supp;
			this.Descriptions_photo = _C_Z_Dossier_DPE_Composants.Descriptions_photo;
			this.Energie = _C_Z_Dossier_DPE_Composants.Energie;
			this.Deperditions = _C_Z_Dossier_DPE_Composants.Deperditions;
			this.XML = _C_Z_Dossier_DPE_Composants.XML;
			this.XML_avant_modif = _C_Z_Dossier_DPE_Composants.XML_avant_modif;
			this.XML_modif_faites = _C_Z_Dossier_DPE_Composants.XML_modif_faites;
			this.XML_Resultat = _C_Z_Dossier_DPE_Composants.XML_Resultat;
			this.Clef = _C_Z_Dossier_DPE_Composants.Clef;
			this.XML_bkp_2012 = _C_Z_Dossier_DPE_Composants.XML_bkp_2012;
			this.Clef_groupe_composant = _C_Z_Dossier_DPE_Composants.Clef_groupe_composant;
		}
		public string Elements { get => _Elements; set => _Elements = value; }
		public string Elements_nom { get => _Elements_nom; set => _Elements_nom = value; }
		public double Surface { get => _Surface; set => _Surface = value; }
		public string Descriptions { get => _Descriptions; set => _Descriptions = value; }
		public string Descriptions_fiche_technique { get => _Descriptions_fiche_technique; set => _Descriptions_fiche_technique = value; }
		public string Descriptions_fiche_technique_supp { get => _Descriptions_fiche_technique_supp; set => _Descriptions_fiche_technique_supp = value; }
		public string Descriptions_photo { get => _Descriptions_photo; set => _Descriptions_photo = value; }
		public string Energie { get => _Energie; set => _Energie = value; }
		public string Deperditions { get => _Deperditions; set => _Deperditions = value; }
		public string XML { get => _XML; set => _XML = value; }
		public string XML_bkp_2012 { get => _XML_bkp_2012; set => _XML_bkp_2012 = value; }
		public string XML_avant_modif { get => _XML_avant_modif; set => _XML_avant_modif = value; }
		public string XML_modif_faites { get => _XML_modif_faites; set => _XML_modif_faites = value; }
		public string XML_Resultat { get => _XML_Resultat; set => _XML_Resultat = value; }
		public string Clef { get => _Clef; set => _Clef = value; }
		public string Clef_groupe_composant { get => _Clef_groupe_composant; set => _Clef_groupe_composant = value; }
	}
}
