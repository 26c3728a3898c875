/*
 * Declares an internal attribute in the System.Diagnostics.CodeAnalysis namespace, marking which
 * members of a type may be reached dynamically. Its constructor keeps nothing, so MemberTypes
 * returns the enum's default value whatever argument was given.
 */
namespace System.Diagnostics.CodeAnalysis
{
    using System;
    using System.Runtime.CompilerServices;

    /// <summary>
    /// The attribute may be placed on types, members, parameters, return values and generic
    /// parameters; because Inherited is false, derived classes do not pick it up from a base class.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class | AttributeTargets.Struct | AttributeTargets.Method | AttributeTargets.Property | AttributeTargets.Field | AttributeTargets.Interface | AttributeTargets.Parameter | AttributeTargets.ReturnValue | AttributeTargets.GenericParameter, Inherited = false)]
    internal sealed class DynamicallyAccessedMembersAttribute : Attribute
    {
        private readonly System.Diagnostics.CodeAnalysis.DynamicallyAccessedMemberTypes _memberTypes;

        /// <summary>
        /// NoInlining keeps this constructor as a separate call rather than letting its body be
        /// merged into callers.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public DynamicallyAccessedMembersAttribute(System.Diagnostics.CodeAnalysis.DynamicallyAccessedMemberTypes memberTypes)
        {
        }

        public System.Diagnostics.CodeAnalysis.DynamicallyAccessedMemberTypes MemberTypes
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // No assignment to the backing field is shown, so this getter returns default
                // regardless of the constructor argument.
                return default(System.Diagnostics.CodeAnalysis.DynamicallyAccessedMemberTypes);
            }
        }
    }
}
