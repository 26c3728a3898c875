#if NETFRAMEWORK

namespace System.Diagnostics.CodeAnalysis
{
  [global::System.AttributeUsage(global::System.AttributeTargets.Property | global::System.AttributeTargets.Field | global::System.AttributeTargets.Parameter | global::System.AttributeTargets.ReturnValue, Inherited = false)]
  internal sealed class AllowNullAttribute : global::System.Attribute { }

  [global::System.AttributeUsage(global::System.AttributeTargets.Property | global::System.AttributeTargets.Field | global::System.AttributeTargets.Parameter | global::System.AttributeTargets.ReturnValue, Inherited = false)]
  internal sealed class DisallowNullAttribute : global::System.Attribute { }

  [global::System.AttributeUsage(global::System.AttributeTargets.Property | global::System.AttributeTargets.Field | global::System.AttributeTargets.Parameter | global::System.AttributeTargets.ReturnValue, Inherited = false)]
  internal sealed class MaybeNullAttribute : global::System.Attribute { }

  [global::System.AttributeUsage(global::System.AttributeTargets.Parameter, Inherited = false)]
  internal sealed class NotNullWhenAttribute : global::System.Attribute
  {
    public NotNullWhenAttribute(bool returnValue) => ReturnValue = returnValue;

    public bool ReturnValue { get; }
  }

  [global::System.AttributeUsage(global::System.AttributeTargets.Parameter, Inherited = false)]
  internal sealed class MaybeNullWhenAttribute : global::System.Attribute
  {
    public MaybeNullWhenAttribute(bool returnValue) => ReturnValue = returnValue;

    public bool ReturnValue { get; }
  }
}

#endif
