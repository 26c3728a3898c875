/*
 * Lets a list-numbering field act as a list item by supplying list format data for one level of a
 * numbering definition. The constructor builds that data once and freezes it, so the setters throw
 * NotSupportedException and resolution reads only that data.
 */
using System;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Utilities.Flyweight;

namespace RalsaLin.Document;

internal sealed class ListNumField : IListItemTarget, IListFormatProvider, IFlyweightProvider<ListFormatData>
{
	private readonly Field field;
	private readonly ListFormatData listFormatData;

	internal ListNumField(Field field, ListStyleInstance numberingDefinition, int level, int? startAt)
	{
		// With a start value, the override goes on a copy of the definition, so the shared
		// definition and any other field using it keep their own starts.
		if (startAt is not null)
		{
			var levelOverrides = numberingDefinition.lvlOverride;
			numberingDefinition = new ListStyleInstance(numberingDefinition.style);

			for (var i = 0; i < levelOverrides.Length; i++)
			{
				numberingDefinition.lvlOverride[i] = levelOverrides[i];
			}

			if (level >= 0 && level < numberingDefinition.lvlOverride.Length)
			{
				// Keeps any existing level data for that level and adds only the start override;
				// an out-of-range level leaves the copy without a start.
				var levelFormatData = numberingDefinition.lvlOverride[level] is null
					? new ListLevelOverride { lvl = null }
					: new ListLevelOverride { lvl = numberingDefinition.lvlOverride[level]!.lvl };
				levelFormatData.startOverride = startAt;
				numberingDefinition.lvlOverride[level] = levelFormatData;
			}
		}

		this.field = field;
		listFormatData = new ListFormatData
		{
			Num = numberingDefinition,
			Ilvl = level,
			Document = numberingDefinition.style.document!
		};
		listFormatData.Freeze();
	}

	DocumentModel IListItemTarget.Document => listFormatData.Document;

	Element IListItemTarget.Element => field;

	/// <summary>
	/// A new ListFormat is built on each read, and all of them read this same frozen data.
	/// </summary>
	ListFormat IListItemTarget.ListFormat => new(this);

	Element IListItemTarget.CloneElement(out CharacterFormat? characterFormat)
	{
		var clone = field.Clone(false);
		characterFormat = clone.CharacterFormat;
		return clone;
	}

	int IListFormatProvider.ListLevelNumber
	{
		get => listFormatData.Ilvl.GetValueOrDefault();
		set => throw new NotSupportedException();
	}

	ListFormatData IFlyweightProvider<ListFormatData>.Item
	{
		get => listFormatData;
		set => throw new NotSupportedException();
	}

	FlyweightFactory<ListFormatData> IFlyweightProvider<ListFormatData>.Factory => listFormatData.Document.FormatCache.ListFormatDataCache;

	bool IResolver<ListFormatData>.TryResolve<U>(Func<ListFormatData, U?> resolverFunc, out U? value)
		where U : default
	{
		value = resolverFunc(listFormatData);
		// A null value returns false, signalling that this data does not set the property.
		return value is not null;
	}
}
