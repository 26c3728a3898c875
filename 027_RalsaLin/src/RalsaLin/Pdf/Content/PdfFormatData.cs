/*
 * Base for the format-data classes, giving them value equality, a hash that is cached once sealed,
 * and cloning. A hashCode of -1 marks unsealed data. Seal stores the computed hash, and Clone
 * resets it to -1 before subclasses deep-copy their object fields.
 */
using System.Diagnostics;
using RalsaLin.Pdf.Objects;
using System;

namespace RalsaLin.Pdf.Content;

internal abstract class PdfFormatData<T> : IEquatable<T> where T : PdfFormatData<T>
{
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private int hashCode = -1;

	protected abstract PdfContentFormatTypes FormatTypes { get; }

	public bool IsSealed
	{
		get => hashCode != -1;
		// The assigned value is ignored; any assignment seals.
		protected set => Seal();
	}

	protected abstract bool EqualsData(T other);

	protected abstract void AddHashCodes(ref HashCode hashCode);

	protected virtual void CloneDeepMembers(PdfCloneContext? context)
	{
	}

	/// <summary>
	/// Returns true when this type's format flag is not among formatTypes; otherwise only the same
	/// instance counts as equal.
	/// </summary>
	public bool EqualsRendering(PdfFormatData<T> other, PdfContentFormatTypes formatTypes)
	{
		if (!PdfFormatHelper.IsSet(FormatTypes, formatTypes))
		{
			return true;
		}
		
		return ReferenceEquals(this, other);
	}

	public bool Equals(T? other) => ReferenceEquals(other, this) || EqualsData(other);

	public sealed override bool Equals(object? obj) => obj is T other && Equals(other);

	public sealed override int GetHashCode() => (hashCode == -1) ? CalculateHashCode() : hashCode;

	public void Seal() => hashCode = CalculateHashCode();

	private int CalculateHashCode()
	{
		HashCode hashCode = default;
		AddHashCodes(ref hashCode);
		// Masking clears the sign bit, so the result is never -1: a raw hash of -5 becomes
		// 2147483643.
		return hashCode.ToHashCode() & int.MaxValue;
	}

	public T Clone(PdfCloneContext? context)
	{
		var clone = (T)MemberwiseClone();
		// The copy starts unsealed, so its hash is recalculated after subclasses change its
		// fields.
		clone.hashCode = -1;
		clone.CloneDeepMembers(context);
		return clone;
	}

	protected void Set<TValue>(ref TValue field, TValue value)
	{
		field = value;
	}

	protected static void CloneField(ref PdfBasicObject? field, PdfCloneContext context)
	{
		// Only container objects are replaced, through the context's GetOrClone; other objects
		// stay shared.
		if (field?.IsContainer is true)
		{
			field = context.GetOrClone((PdfBasicContainer)field);
		}
	}
}
