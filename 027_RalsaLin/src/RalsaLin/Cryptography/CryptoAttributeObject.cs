/*
 * Holds an attribute as an OID string plus a list of already encoded values. ASN.1 encoding and
 * decoding are delegated to a CryptoService passed into the constructor and into GetValue.
 * Equality compares the OID string and then every value byte for byte in order. The hash uses only
 * the OID, so equal instances always hash alike.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Security.Cryptography;

namespace RalsaLin.Cryptography;

internal readonly struct CryptoAttributeObject : IEquatable<CryptoAttributeObject>
{
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly string? oidValue;

    /// <summary>
    /// An OID missing from the repository falls back to an Oid whose friendly name equals its
    /// value, which OidRepository.ToString then prints without a parenthesized name.
    /// </summary>
    public Oid? Oid => this.oidValue is null
        ? null
        : CryptoAttributeObjectOids.All.FromValue(this.oidValue) ?? new Oid(this.oidValue, this.oidValue);

    public IList<byte[]> Values { get; }

    public CryptoAttributeObject(string? oidValue, byte[][] values)
    {
        this.oidValue = oidValue;
        this.Values = values;
    }

    /// <summary>Holds a single value that is already encoded.</summary>
    public CryptoAttributeObject(string? oidValue, byte[] value) : this(oidValue, new[] { value })
    {
    }

    public CryptoAttributeObject(string oidValue, object value, CryptoService cryptoService) : this(oidValue,
        new[] { cryptoService.EncodeAsn(value, true) })
    {
    }

    /// <summary>
    /// index must be within Values, and the cast throws if DecodeAsn returns an object that is not
    /// a T.
    /// </summary>
    public T GetValue<T>(int index, CryptoService cryptoService)
    {
        return (T)cryptoService.DecodeAsn(this.Values[index], typeof(T));
    }

    public bool Equals(CryptoAttributeObject other)
    {
        if (this.oidValue != other.oidValue)
        {
            return false;
        }

        if (this.Values.Count != other.Values.Count)
        {
            return false;
        }

        for (var i = 0; i < this.Values.Count; i++)
        {
            var value = this.Values[i];
            var otherValue = other.Values[i];
            if (value.Length != otherValue.Length)
            {
                return false;
            }

            for (var j = 0; j < value.Length; j++)
            {
                if (value[j] != otherValue[j])
                {
                    return false;
                }
            }
        }

        return true;
    }

    public override bool Equals(object? obj)
    {
        if (obj is not CryptoAttributeObject value)
        {
            return false;
        }

        return this.Equals(value);
    }

    public override int GetHashCode()
    {
        if (this.oidValue is null)
        {
            return 0;
        }

        return this.oidValue.GetHashCode();
    }

    public override string? ToString()
    {
        return OidRepository.ToString(this.Oid);
    }
}
