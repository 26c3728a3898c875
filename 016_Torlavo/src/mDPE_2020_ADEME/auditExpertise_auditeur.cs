/*
 * Auditor's part of an audit expertise, for XML serialization: two arrays, of pathologies and of
 * scenario recommendations, plus two free-text fields. Each property only reads and writes its
 * field.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Xml.Serialization;

namespace Torlavo.mDPE_2020_ADEME;

[Serializable]
[DesignerCategory("code")]
[XmlType(AnonymousType = true)]
[DebuggerStepThrough]
public class auditExpertise_auditeur
{
	private auditExpertise_auditeurPathologie_caracteristique[] pathologie_caracteristique_collectionField;

	private auditExpertise_auditeurRecommandation_scenario[] recommandation_auditeur_collectionField;

	private string explications_personnaliseesField;

	private string observations_auditeurField;

	/// <summary>
	/// Written as a wrapper element holding one pathologie_caracteristique element per entry. A
	/// null array writes no wrapper, and an empty array writes an empty one.
	/// </summary>
	[XmlArrayItem("pathologie_caracteristique")]
	public auditExpertise_auditeurPathologie_caracteristique[] pathologie_caracteristique_collection
	{
		get
		{
			return pathologie_caracteristique_collectionField;
		}
		set
		{
			pathologie_caracteristique_collectionField = value;
		}
	}

	/// <summary>
	/// Items are named recommandation_scenario, unlike the wrapper
	/// recommandation_auditeur_collection.
	/// </summary>
	[XmlArrayItem("recommandation_scenario")]
	public auditExpertise_auditeurRecommandation_scenario[] recommandation_auditeur_collection
	{
		get
		{
			return recommandation_auditeur_collectionField;
		}
		set
		{
			recommandation_auditeur_collectionField = value;
		}
	}

	public string explications_personnalisees
	{
		get
		{
			return explications_personnaliseesField;
		}
		set
		{
			explications_personnaliseesField = value;
		}
	}

	public string observations_auditeur
	{
		get
		{
			return observations_auditeurField;
		}
		set
		{
			observations_auditeurField = value;
		}
	}
}
