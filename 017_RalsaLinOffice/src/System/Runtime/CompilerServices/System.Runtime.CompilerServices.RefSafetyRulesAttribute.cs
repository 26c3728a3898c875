/*
 * Declares the module-level attribute through which the C# compiler records the version of its ref
 * safety rules.
 */
#pragma warning disable
using System;
using System.Diagnostics.CodeAnalysis;

namespace System.Runtime.CompilerServices
{
	[ ExcludeFromCodeCoverage ]
	[ AttributeUsage( AttributeTargets.Module, AllowMultiple = false, Inherited = false ) ]
    internal sealed partial class RefSafetyRulesAttribute : Attribute
    {
        /// <summary>
        /// Stores the constructor argument in Version.
        /// </summary>
        public RefSafetyRulesAttribute( int a ) { Version = a; }
    }
}
#pragma warning restore
