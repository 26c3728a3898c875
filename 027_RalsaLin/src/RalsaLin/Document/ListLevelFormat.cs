using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Document.Utilities.Flyweight;

namespace RalsaLin.Document;

/// <summary>Describes an outline list level and its numbering format.</summary>
public sealed class ListLevelFormat : Format
{
	/// <summary>
	/// All reads and writes go through this provider. No value is stored here apart from the lazily
	/// created paragraph and character format wrappers.
	/// </summary>
	internal readonly StyleImplementation.IListLevelFormatProvider provider;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private ParagraphFormat? paragraphFormat;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private CharacterFormat? characterFormat;

	internal ListLevelFormat(StyleImplementation.IListLevelFormatProvider provider)
	{
		this.provider = provider;
	}

	/// <summary>Gets the zero-based outline level for this <see cref="ListLevelFormat"/>.</summary>
	public int Level => provider.Level;

	/// <summary>Gets or sets the starting number assigned to the list.</summary>
	public int StartAt
	{
		// An unset start resolves to 0 rather than to the usual first list number.
		get => provider.Start ?? 0;
		set => provider.Start = value;
	}

	internal int? StartOverride => provider.StartOverride;

	/// <summary>Gets or sets the number style of the list.</summary>
	public NumberStyle NumberStyle
	{
		get => ResolveValue(static data => data.NumFmt) ?? 0;
		// A new number style clears NumFmtVal and NumFmtFormat so that a custom format string from
		// the previous style does not outlive it.
		set => SetProperty(data =>
		{
			data.NumFmt = value;
			data.NumFmtVal = null;
			data.NumFmtFormat = null;
		});
	}

	/// <summary>
	/// An empty result means no custom number format string is set for this level.
	/// </summary>
	internal string NumberStyleFormat => ResolveValue(static data => data.NumFmtFormat) ?? string.Empty;

	/// <summary>
	/// Gets or sets the outline level after which this level restarts. If not set, the level itself is returned.
	/// </summary>
	public int RestartAfterLevel
	{
		// When no restart level is stored, the level's own index is returned.
		get => ResolveValue(static data => data.LvlRestart) ?? Level;
		set => SetProperty(data => data.LvlRestart = value);
	}

	/// <summary>Gets or sets the paragraph style linked to this level.</summary>
	public ParagraphStyle? AssociatedParagraphStyle
	{
		get => ResolveValue(static data => data.PStyle);
		set => SetProperty(data => data.PStyle = value);
	}

	/// <summary>Gets or sets a value indicating whether parent levels use Arabic numbers.</summary>
	public bool IsLegal
	{
		get => ResolveValue(static data => data.IsLgl) ?? false;
		set => SetProperty(data => data.IsLgl = value);
	}

	/// <summary>Gets or sets the trailing character inserted after this level number or bullet.</summary>
	public ListTrailingCharacter TrailingCharacter
	{
		get => ResolveValue(static data => data.Suff) ?? 0;
		set => SetProperty(data => data.Suff = value);
	}

	/// <summary>Gets or sets the numbering pattern. Use %1, %2, and other level placeholders.</summary>
	public string NumberFormat
	{
		get => ResolveValue(static data => data.LvlText) ?? string.Empty;
		// Assigning a pattern clears the LvlTextNull flag, so an explicitly null pattern and an
		// assigned empty string stay distinct.
		set => SetProperty(data =>
		{
			data.LvlText = value;
			data.LvlTextNull = null;
		});
	}

	internal bool NumberFormatIsNull => ResolveValue(static data => data.LvlTextNull) ?? false;

	/// <summary>Gets or sets the picture shown for a bullet list level.</summary>
	public Picture? BulletPicture
	{
		get => ResolveValue(static data => data.LvlPicBullet);
		set => SetProperty(data => data.LvlPicBullet = value);
	}

	/// <summary>Gets or sets the horizontal alignment of the list number or bullet.</summary>
	public HorizontalAlignment Alignment
	{
		get => ResolveValue(static data => data.LvlJc) ?? 0;
		set
		{
			// Only Left, Center and Right are accepted. Any other alignment throws before the
			// value is written.
			if (value != HorizontalAlignment.Left &&
				value != HorizontalAlignment.Center &&
				value != HorizontalAlignment.Right)
			{
				throw new InvalidOperationException("ListLevelFormat supports only Left, Center and Right horizontal alignment.");
			}

			SetProperty(data => data.LvlJc = value);
		}
	}

	/// <summary>Gets the <see cref="ParagraphFormat"/> of this <see cref="ListLevelFormat"/>.</summary>
	public ParagraphFormat ParagraphFormat => paragraphFormat ??= new ParagraphFormat(provider.ParagraphFormatProvider);

	/// <summary>Gets or sets the <see cref="CharacterFormat"/> of this <see cref="ListLevelFormat"/>.</summary>
	public CharacterFormat CharacterFormat
	{
		get => characterFormat ??= new CharacterFormat(provider.CharacterFormatProvider);
		[param: AllowNull]
		set
		{
			// Null clears the stored character formatting. A non-null value is attached to this
			// level's provider instead of being stored in the field.
			if (value is null)
			{
				provider.CharacterFormatProvider.Item = null;
			}
			else
			{
				value.SetOwner(provider.CharacterFormatProvider);
			}
		}
	}

	/// <summary>Gets or sets the left indentation of the outline number item.</summary>
	public double NumberPosition
	{
		// The number position and the text position are views of the paragraph's left and special
		// indentation, so changing either one also changes ParagraphFormat.
		get => ParagraphFormat.LeftIndentation;
		set => ParagraphFormat.LeftIndentation = value;
	}

	/// <summary>Gets or sets the tab position after the outline number.</summary>
	public double TextPosition
	{
		get => ParagraphFormat.SpecialIndentation;
		set => ParagraphFormat.SpecialIndentation = value;
	}

	/// <inheritdoc />
	protected override DocumentModel DocumentCore => provider.Item.Document;

	/// <inheritdoc />
	public override void ClearFormatting()
	{
		// Clearing drops the whole level data item, so every property falls back to its resolved
		// or default value.
		provider.Item = null;
	}

	/// <inheritdoc />
	public override string ToString()
	{
		return FormattableString.Invariant(
			$"StartAt = {StartAt}, NumberStyle = {NumberStyle}, NumberFormat = {NumberFormat}, Alignment = {Alignment}, NumberPosition = {NumberPosition}, TextPosition = {TextPosition}");
	}

	/// <inheritdoc />
	public override bool Equals(object? obj) => Equals(obj as ListLevelFormat);

	/// <summary>
	/// Equality compares the level index and the provider key, not the instance. Two wrappers over
	/// the same level of the same list are therefore equal.
	/// </summary>
	internal bool Equals(ListLevelFormat? other) =>
		other is not null && provider.Level == other.provider.Level && provider.Key == other.provider.Key;

	/// <inheritdoc />
	public override int GetHashCode() => HashCode.Combine(provider.Level, provider.Key.GetHashCode());

	/// <summary>Determines whether two specified instances of <see cref="ListLevelFormat"/> are equal.</summary>
	public static bool operator ==(ListLevelFormat? first, ListLevelFormat? second) =>
		ReferenceEquals(first, second) || (first?.Equals(second) == true);

	/// <summary>Determines whether two specified instances of <see cref="ListLevelFormat"/> are not equal.</summary>
	public static bool operator !=(ListLevelFormat? first, ListLevelFormat? second) => !(first == second);

	/// <summary>
	/// Values resolve through Format.ResolveValue, so a property not set on this level may still
	/// come from inherited data.
	/// </summary>
	private T? ResolveValue<T>(Func<StyleImplementation.ListLevelFormatData, T?> resolverFunc)
	{
		return Format.ResolveValue(provider, resolverFunc);
	}

	/// <summary>
	/// Writes go through the flyweight helper instead of changing the shared data item in place.
	/// </summary>
	private void SetProperty(Action<StyleImplementation.ListLevelFormatData> action)
	{
		FlyweightUtilities.ExecuteModify(provider, action);
	}
}
