/*
 * Declares an empty sealed attribute class that is left out of code-coverage measurement.
 */
#pragma warning disable

using System;
using System.Diagnostics.CodeAnalysis;

namespace Microsoft.CodeAnalysis
{
	[ ExcludeFromCodeCoverage ]
    internal  sealed class EmbeddedAttribute : Attribute { }
}
#pragma warning restore
