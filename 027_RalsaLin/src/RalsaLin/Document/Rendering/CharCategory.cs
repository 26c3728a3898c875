using System.Text;

namespace RalsaLin.Document.Rendering
{
    /// <summary>Specifies different Unicode character categories.</summary>
    /// <exclude />
	internal enum CharCategory
	{
		/// <summary>
		/// Ascii, EastAsian and HAnsi follow the font slot names of Office Open XML run fonts.
		/// </summary>
		Ascii,
		EastAsian,
		HAnsi,
		ComplexScript
	}
}
