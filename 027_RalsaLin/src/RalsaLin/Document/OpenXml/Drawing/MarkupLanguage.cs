namespace RalsaLin.Document.OpenXml.Drawing
{
    /// <summary>Specifies what types of drawing markup is used for a given object.</summary>
    /// <exclude />
	internal enum MarkupLanguage
	{
		/// <summary>
		/// DrawingML with a VML fallback, written as alternate content.
		/// </summary>
		DrawingML_VML,
		DrawingML,
		VML,
	}
}
