/*
 * XML-serializable pair of a recommendation text and the integer id of its scenario.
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
public class auditExpertise_auditeurRecommandation_scenario
{
	private string recommandationField;

	private int enum_scenario_idField;

	public string recommandation
	{
		get
		{
			return recommandationField;
		}
		set
		{
			recommandationField = value;
		}
	}

	/// <summary>
	/// Always serialized, as 0 when never assigned.
	/// </summary>
	public int enum_scenario_id
	{
		get
		{
			return enum_scenario_idField;
		}
		set
		{
			enum_scenario_idField = value;
		}
	}
}
