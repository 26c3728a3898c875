/*
 * XML-serializable technical sheet: an integer category and an array of sub-sheets, each property
 * only reading and writing its field.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Xml.Serialization;

namespace Torlavo.mDPE_2020_ADEME;

[Serializable]
[XmlType(AnonymousType = true)]
[DebuggerStepThrough]
[DesignerCategory("code")]
public class auditFiche_technique
{
	private int enum_categorie_fiche_technique_idField;

	private auditFiche_techniqueSous_fiche_technique[] sous_fiche_technique_collectionField;

	public int enum_categorie_fiche_technique_id
	{
		get
		{
			return enum_categorie_fiche_technique_idField;
		}
		set
		{
			enum_categorie_fiche_technique_idField = value;
		}
	}

	/// <summary>
	/// Each entry becomes a sous_fiche_technique element inside the wrapper; with IsNullable false,
	/// a null entry is not written as an xsi:nil element.
	/// </summary>
	[XmlArrayItem("sous_fiche_technique", IsNullable = false)]
	public auditFiche_techniqueSous_fiche_technique[] sous_fiche_technique_collection
	{
		get
		{
			return sous_fiche_technique_collectionField;
		}
		set
		{
			sous_fiche_technique_collectionField = value;
		}
	}
}
