/*
 * Keeps a two-way mapping between OID value strings and friendly names. One value can have several
 * names, while each value resolves back to a single name. The static OID lists each build one
 * repository through collection-initializer Add calls, then AddFriendlyName aliases, then Seal.
 */
using System.Collections.Generic;
using System.Diagnostics;
using System.Security.Cryptography;
using RalsaLin.Collections;

namespace RalsaLin.Cryptography;

[DebuggerDisplay("Count = {" + nameof(Count) + "}")]
[DebuggerTypeProxy(typeof(CollectionDebugView<>))]
internal sealed class OidRepository : IEnumerable<Oid>
{
    /// <summary>
    /// valueMap holds one name per value, while friendlyNameMap holds every name, aliases included,
    /// each pointing at its value.
    /// </summary>
    private readonly Dictionary<string, string> valueMap = new Dictionary<string, string>();
    private readonly Dictionary<string, string> friendlyNameMap = new Dictionary<string, string>();

    /// <summary>
    /// Counts values, not names: HashAlgorithmOids.All has 11 names but a Count of 6.
    /// </summary>
    public int Count => this.valueMap.Count;

    public void Add(string value, string friendlyName)
    {
        // Dictionary.Add throws ArgumentException when the value or the name is already present.
        this.valueMap.Add(value, friendlyName);
        this.friendlyNameMap.Add(friendlyName, value);
    }

    public OidRepository AddFriendlyName(string friendlyName, string value)
    {
        this.friendlyNameMap.Add(friendlyName, value);
        // An alias for a value not yet present also becomes that value's primary name.
        if (!this.valueMap.ContainsKey(value))
        {
            this.valueMap.Add(value, friendlyName);
        }

        return this;
    }

    public OidRepository Seal()
    {
        return this;
    }

    public Oid? FromValue(string value)
    {
        if (!this.valueMap.TryGetValue(value, out var friendlyName))
        {
            return null;
        }

        return new Oid(value, friendlyName);
    }

    public Oid? FromFriendlyName(string friendlyName)
    {
        if (!this.friendlyNameMap.TryGetValue(friendlyName, out var value))
        {
            return null;
        }

        // The indexer cannot miss, since every value in friendlyNameMap was also put into
        // valueMap. FromFriendlyName("SHA-1") yields Oid("1.3.14.3.2.26", "SHA1").
        return new Oid(value, this.valueMap[value]);
    }

    public string? ToFriendlyName(string value)
    {
        if (!this.valueMap.TryGetValue(value, out var friendlyName))
        {
            return null;
        }

        return friendlyName;
    }

    public string? ToValue(string friendlyName)
    {
        if (!this.friendlyNameMap.TryGetValue(friendlyName, out var value))
        {
            return null;
        }

        return value;
    }

    public IEnumerator<Oid> GetEnumerator()
    {
        foreach (var pair in this.valueMap)
        {
            yield return new Oid(pair.Key, pair.Value);
        }
    }

    System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
    {
        return this.GetEnumerator();
    }

    /// <summary>
    /// Formats an OID as its value plus the friendly name in parentheses, e.g.
    /// "2.16.840.1.101.3.4.2.1 (SHA256)". The name is dropped when it is empty or equal to the
    /// value, and null gives an empty string.
    /// </summary>
    public static string ToString(Oid? oid)
    {
        if (oid is null)
        {
            return string.Empty;
        }

        var value = oid.Value!;
        var friendlyName = oid.FriendlyName;
        if (!string.IsNullOrEmpty(friendlyName) && friendlyName != value)
        {
            value += " (" + friendlyName + ")";
        }

        return value;
    }
}
