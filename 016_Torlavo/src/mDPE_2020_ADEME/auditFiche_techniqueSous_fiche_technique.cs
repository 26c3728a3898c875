/*
 * XML-serializable line of a technical sheet: a description and a value, plus the data origin as
 * free text and as an integer code.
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
public class auditFiche_techniqueSous_fiche_technique
{
	private string descriptionField;

	private string valeurField;

	private string detail_origine_donneeField;

	private int enum_origine_donnee_idField;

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

	public string valeur
	{
		get
		{
			return valeurField;
		}
		set
		{
			valeurField = value;
		}
	}

	/// <summary>
	/// A null detail is written as an xsi:nil element, while a null description or valeur is left
	/// out of the XML.
	/// </summary>
	[XmlElement(IsNullable = true)]
	public string detail_origine_donnee
	{
		get
		{
			return detail_origine_donneeField;
		}
		set
		{
			detail_origine_donneeField = value;
		}
	}

	public int enum_origine_donnee_id
	{
		get
		{
			return enum_origine_donnee_idField;
		}
		set
		{
			enum_origine_donnee_idField = value;
		}
	}
}
