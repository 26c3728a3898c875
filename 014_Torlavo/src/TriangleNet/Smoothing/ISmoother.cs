/*
 * ISmoother has a single parameterless Smooth operation; whatever it works on comes from the
 * implementing class.
 */
using System.Runtime;
using System.Security;
using System.Runtime.CompilerServices;

namespace TriangleNet.Smoothing
{
	internal interface ISmoother
	{
		void Smooth();
	}
}
