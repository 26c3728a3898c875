/*
 * Pairs per-instance lists of custom and built-in properties with Creator and Producer, which live
 * in static fields. The constructor is the only place the two lists are assigned, and
 * Contract.Requires states that neither may be null.
 */
namespace External.Rendering.DocumentObjectModel
{
  using System.Collections.Generic;
  using System.Diagnostics.Contracts;

  internal sealed class DocumentProperties
  {
    /// <summary>
    /// The value is static, so assigning it changes what every DocumentProperties reader sees in
    /// the process.
    /// </summary>
    public static string Creator
    {
      get { return creator; }
      set { creator = value; }
    }
    static string creator;

    public static string Producer
    {
      get { return producer; }
      set { producer = value; }
    }
    static string producer;

    public IEnumerable<KeyValuePair<string, object>> Custom
    {
      get { return customProperties; }
      private set { customProperties = value; }
    }
    IEnumerable<KeyValuePair<string, object>> customProperties;

    public IEnumerable<KeyValuePair<string, string>> BuiltIn
    {
      get { return builtInProperties; }
      private set { builtInProperties = value; }
    }
    IEnumerable<KeyValuePair<string, string>> builtInProperties;

    public DocumentProperties(IEnumerable<KeyValuePair<string, object>> customProperties, IEnumerable<KeyValuePair<string, string>> builtInProperties)
    {
      Contract.Requires(customProperties != null);
      Contract.Requires(builtInProperties != null);

      // The sequences are stored by reference, so later changes to the caller's collection show
      // through Custom and BuiltIn.
      this.Custom = customProperties;
      this.BuiltIn = builtInProperties;
    }
  }
}
