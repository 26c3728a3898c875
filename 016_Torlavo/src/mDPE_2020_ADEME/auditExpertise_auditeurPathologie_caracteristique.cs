/*
 * XML-serializable record of one pathology: a description, advice, an integer observation type and
 * an image reference.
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
public class auditExpertise_auditeurPathologie_caracteristique
{
	private string descriptionField;

	private string conseilField;

	/// <summary>
	/// Being an int, it is always serialized, as 0 when never set.
	/// </summary>
	private int enum_type_observation_idField;

	private string uri_interne_imageField;

	public string description
	{
		get
		{
			return descriptionField;
		}
		set
		{
			descriptionField = value;
		}
	}

	/// <summary>
	/// IsNullable true writes null as an element with xsi:nil set to true, whereas a null
	/// description is left out.
	/// </summary>
	[XmlElement(IsNullable = true)]
	public string conseil
	{
		get
		{
			return conseilField;
		}
		set
		{
			conseilField = value;
		}
	}

	public int enum_type_observation_id
	{
		get
		{
			return enum_type_observation_idField;
		}
		set
		{
			enum_type_observation_idField = value;
		}
	}

	[XmlElement(IsNullable = true)]
	public string uri_interne_image
	{
		get
		{
			return uri_interne_imageField;
		}
		set
		{
			uri_interne_imageField = value;
		}
	}
}
