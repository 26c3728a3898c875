/*
 * Represents one boundary of a moved range as an inline element. IsStart, IsFrom, Id and Name are
 * fixed at construction, while Author and Date stay settable. Cloning into another document copies
 * all six values, and Accept hands the element to the visitor's overload for this type.
 */
using RalsaLin.Document.Visitors;
using System;
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.Document.Tracking
{
public class MoveRangeSeparator : Inline
{
	private static readonly Random random = new Random();

	public MoveRangeSeparator(DocumentModel document, bool isStart, bool isFrom, string id, string name) : base(document)
	{
		this.Id = random.Next(100, 1000000).ToString(CultureInfo.InvariantCulture);
		this.IsStart = isStart;
		this.IsFrom = isFrom;
		this.Id = id;
		this.Name = name;
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	public override ElementType ElementType => ElementType.MoveRangeSeparator;

	public string Id { get; }

	public string Author { get; set; }

	public DateTime Date { get; set; }

	public string Name { get; }

	public bool IsStart { get; }

	public bool IsFrom { get; }

	internal override Element CreateCloneInstance(DocumentModel destinationDocument)
	{
		return new MoveRangeSeparator(destinationDocument, this.IsStart, this.IsFrom, this.Id, this.Name) { Author = Author, Date = Date };
	}

	internal override void Accept(IElementVisitor visitor)
	{
		visitor.Visit(this);
	}
}
}
