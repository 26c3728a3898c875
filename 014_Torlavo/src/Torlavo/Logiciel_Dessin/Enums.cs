/*
 * Sketch shape kinds, from line, circle and arc to text, image, polygon and free form, plus two
 * line styles.
 */
using System.Runtime;
using System.Security;
using System.Runtime.CompilerServices;

namespace Torlavo.Logiciel_Dessin
{
	internal enum C_Sketch_Structure_Shape_Simple
	{
		FLigne,
		FCercle,
		FArc,
		FTxt,
		FImage,
		FPolygone,
		FFLibre
	}

	internal enum C_Sketch_Structure_Shape_Simple_Type_Line
	{
		FContinue,
		FDashDot
	}
}
