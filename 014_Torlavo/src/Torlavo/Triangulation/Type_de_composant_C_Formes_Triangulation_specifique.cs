/*
 * Single-member enumeration whose only value, Arc, is 0.
 */
using System.Runtime;
using System.Security;
using System.Runtime.CompilerServices;

namespace Torlavo.Triangulation
{
	internal enum Type_de_composant_C_Formes_Triangulation_specifique
	{
		Arc
	}
}
