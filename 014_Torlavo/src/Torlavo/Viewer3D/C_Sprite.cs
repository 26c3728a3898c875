/*
 * Keeps a Point3D position plus two double angles; declares no methods.
 */
using System.Windows.Media.Media3D;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Viewer3D;

internal class C_Sprite
{
	private Point3D _Position;

	private double _HAngle;

	private double _VAngle;
}
