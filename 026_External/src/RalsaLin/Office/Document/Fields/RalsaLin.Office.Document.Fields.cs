namespace  RalsaLin.Office.Document.Fields {
	/// <summary>
	/// None is the first member, so a default-initialised value means no switch.
	/// </summary>
	internal enum FieldSwitchType {
		None,
		DateTime,
		Numeric,
		General,
		FieldSpecific,
	} // end of RalsaLin.Office.Document.Fields.FieldSwitchType
} // end of RalsaLin.Office.Document.Fields
