/*
 * Exceptions for PDF values that fail a check against their description, one for array items and
 * one for dictionary entries. The shared abstract base keeps the offending value. It reads
 * HelpLink and the list of acceptable object types from the description each subclass supplies
 * through ValueInfo, so both of these need a description to have been given.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf;

using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;

internal sealed class InvalidPdfArrayItemException : InvalidPdfValueException
{
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfArrayItemInfo ItemInfo { get; }

    public PdfArray Array { get; }

    public int Index { get; }

    internal InvalidPdfArrayItemException(
        string message, PdfArrayItemInfo? itemInfo, PdfArray? array, int index, PdfBasicObject? value) :
        base(message, value)
    {
        this.ItemInfo = itemInfo;
        // The array and index locate the element that failed; the base class keeps the value
        // itself.
        this.Array = array;
        this.Index = index;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected override PdfValueInfo? ValueInfo
    {
        get => this.ItemInfo;
    }
}

internal sealed class InvalidPdfDictionaryEntryException : InvalidPdfValueException
{
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfDictionaryEntryInfo EntryInfo { get; }

    public PdfDictionary? Dictionary { get; }

    public PdfName? Key
    {
        // Reads the key from the entry description, so it needs one.
        get => this.EntryInfo.Key;
    }

    internal InvalidPdfDictionaryEntryException(
        string message, PdfDictionaryEntryInfo? entryInfo, PdfDictionary? dictionary, PdfBasicObject? value) :
        base(message, value)
    {
        this.Dictionary = dictionary;
        this.EntryInfo = entryInfo;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected override PdfValueInfo? ValueInfo
    {
        get => this.EntryInfo;
    }
}

internal abstract class InvalidPdfValueException : PdfException
{
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected abstract PdfValueInfo? ValueInfo { get; }

    public PdfBasicObject? Value { get; }

    private protected InvalidPdfValueException(string message, PdfBasicObject? value) : base(message, null)
    {
        this.Value = value;
    }

    public sealed override string? HelpLink
    {
        get => this.ValueInfo!.Link;
        // The help link comes from the description and cannot be assigned; setting it throws
        // NotSupportedException.
        set => throw new NotSupportedException();
    }

    public IEnumerable<PdfBasicObjectType> ValueAppropriateTypes
    {
        // Expands the description's value type into individual object types and returns them as a
        // list.
        get => this.ValueInfo!.Type.GetObjectTypes().ToList();
    }
}
