/*
 * XML-serializable audit supporting document: a description and an integer type, each property
 * only reading and writing its field.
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
public class auditJustificatif_audit
{
	private string descriptionField;

	private int enum_type_justificatif_audit_idField;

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
	/// Being an int, it is always serialized, as 0 when never assigned.
	/// </summary>
	public int enum_type_justificatif_audit_id
	{
		get
		{
			return enum_type_justificatif_audit_idField;
		}
		set
		{
			enum_type_justificatif_audit_idField = value;
		}
	}
}
