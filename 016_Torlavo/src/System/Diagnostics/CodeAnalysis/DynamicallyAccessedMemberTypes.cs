namespace System.Diagnostics.CodeAnalysis
{
    /// <summary>
    /// The member kinds that DynamicallyAccessedMembersAttribute names; .NET Framework 4.8 does not
    /// provide this enumeration. No value is used by the code.
    /// </summary>
    [Flags]
    internal enum DynamicallyAccessedMemberTypes
    {
    }
}
