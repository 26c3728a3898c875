namespace  RalsaLin.Document.Fields {
	/// <summary>
	/// None is the first member, so a default-initialised value means no switch.
	/// </summary>
	internal enum FieldSwitchType {
		None,
		DateTime,
		Numeric,
		General,
		FieldSpecific,
	} // end of RalsaLin.Document.Fields.FieldSwitchType
} // end of RalsaLin.Document.Fields
