/*
 * Declares the empty IsReadOnlyAttribute that the C# compiler applies to read-only references and
 * readonly structs.
 */
#pragma warning disable
using System;
using System.Diagnostics.CodeAnalysis;

namespace System.Runtime.CompilerServices
{
	[ ExcludeFromCodeCoverage ]
	internal sealed class IsReadOnlyAttribute : Attribute { }
}
#pragma warning restore
