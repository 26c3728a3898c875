/*
 * Declares an attribute that tags code elements with a DynamicallyAccessedMemberTypes value. The
 * constructor discards its argument, and MemberTypes always returns the default.
 */
using System;
namespace System.Diagnostics.CodeAnalysis
{
    /// <summary>
    /// Inherited = false keeps the attribute from passing to derived classes or overriding members.
    /// </summary>
    [AttributeUsage (
       AttributeTargets.Method | AttributeTargets.Field | AttributeTargets.Property | AttributeTargets.Class | AttributeTargets.Interface | AttributeTargets.Struct | AttributeTargets.Parameter | AttributeTargets.GenericParameter | AttributeTargets.ReturnValue,
       Inherited = false
       )]
    sealed class DynamicallyAccessedMembersAttribute : Attribute
    {
        public DynamicallyAccessedMembersAttribute (DynamicallyAccessedMemberTypes memberTypes) { }
        public DynamicallyAccessedMemberTypes MemberTypes { get => default; }
    }
}
