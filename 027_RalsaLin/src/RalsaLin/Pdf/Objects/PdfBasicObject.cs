/*
 * Defines the base of the PDF object model, where every object reports its type, whether it is a
 * value or a container, and whether it is direct or indirect. Direct, IndirectOrSelf and
 * AsSettable first check those flags and then cast to the indirect or container subclass that
 * matches. A nested singleton supplies the shared null object that Null returns.
 */
using System.Diagnostics;
using System.Reflection;

namespace RalsaLin.Pdf.Objects;

[DebuggerDisplay("{" + nameof(DebuggerDisplayValue) + ",nq}", Type = "{" + nameof(DebuggerDisplayType) + ",nq}")]
internal abstract class PdfBasicObject
{
	public abstract PdfBasicObjectType ObjectType { get; }

	#region Common Constants

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	public static PdfBasicObject Null => PdfNull.Instance;

	#endregion

	#region Type & Value Checking & Casting

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal abstract bool IsValue { get; }

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal abstract bool IsContainer { get; }

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual bool IsNull => false;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual bool IsDirect => true;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual bool IsIndirect => false;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal PdfBasicObject Direct
	{
		get
		{
			// Any object whose IsDirect is false must be a PdfIndirectObject, or the cast below
			// throws.
			if (IsDirect)
				return this;
			return ((PdfIndirectObject)this).Value;
		}
	}

	/// <summary>
	/// Will return this in all cases, except if this is not indirect and the parent is indirect.
	/// Will return Null if this is Null.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal PdfBasicObject IndirectOrSelf
	{
		get
		{
			if (IsValue || IsIndirect)
				return this;
			// Anything that is neither a value nor indirect is cast as a container; with no
			// parent, or with a direct parent, the container itself comes back.
			var parent = ((PdfBasicContainer)this).Parent;
			if (parent != null && parent.IsIndirect)
				return parent;
			return this;
		}
	}

	internal PdfBasicObject AsSettable()
	{
		// Values come back as they are; containers decide through their own AsSettable overload,
		// called with false.
		if (IsValue)
			return this;
		return ((PdfBasicContainer)this).AsSettable(false);
	}

	#endregion

	#region ToString Etc.

	public abstract override string ToString();

	#region DebuggerDisplay

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	[Obfuscation]
	internal virtual string DebuggerDisplayValue => ToString();

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	[Obfuscation]
	private string DebuggerDisplayType => GetType().ToPdfString();

	#endregion

	#endregion

	#region PdfProducer

	/// <summary>
	/// Being private protected, this constructor allows subclasses only within this assembly.
	/// </summary>
	private protected PdfBasicObject() { }

	#endregion

	#region PdfNull

	private sealed class PdfNull : PdfBasicValue
	{
		public override PdfBasicObjectType ObjectType => PdfBasicObjectType.Null;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public static readonly PdfNull Instance = new();
		internal override bool IsNull => true;
		private PdfNull() : base() { }

		/// <summary>
		/// The comparison is by reference against the shared instance, so only the singleton equals
		/// it, which fits the constant hash of 0.
		/// </summary>
		public override bool Equals(object obj) => obj == Null;
		public override int GetHashCode() => 0;
		public override string ToString() => "null";
	}

	#endregion
}
