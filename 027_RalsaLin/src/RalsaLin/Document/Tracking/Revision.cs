/*
 * Base of all tracked changes. Each revision gets a random numeric string Id at construction, and
 * equality and hashing use only that Id together with the exact runtime type. A revision can be
 * bound to a single element, and Accept and Reject pass it to the resolver.
 */
using System;
using System.Collections.Generic;
using System.Globalization;

namespace RalsaLin.Document.Tracking
{
public class Revision
{
	private static readonly Random random = new Random();
	private Element revisedElement;

	internal string Id { get; set; }

	internal IList<Revision> PreservedOuterRevisions { get; set; } = new List<Revision>();

	public Revision(RevisionType revisionType)
	{
		this.Id = random.Next(100, 10000000).ToString(CultureInfo.InvariantCulture);
		this.RevisionType = revisionType;
	}

	public string Author { get; set; }

	public DateTime Date { get; set; }

	public RevisionType RevisionType
	{
		get;
	}

	internal Element RevisedElement
	{
		get { return this.revisedElement; }
		set
		{
			// Once an element is bound, assigning any other value, null included, throws;
			// assigning the same element again is allowed.
			if (this.revisedElement != null && this.revisedElement != value)
				throw new InvalidOperationException("This revision is already applied to an element: " + revisedElement);

			this.revisedElement = value;
		}
	}

	public void Accept()
	{
		RevisionResolver.Accept(this);
	}

	public void Reject()
	{
		RevisionResolver.Reject(this);
	}

	internal Revision Clone()
	{
		// The clone gets a new random Id, so it does not equal the original.
		return new Revision(this.RevisionType) { Author = Author, Date = Date };
	}

	private protected bool Equals(Revision other)
	{
		return Id == other.Id;
	}

	public override bool Equals(object obj)
	{
		if (ReferenceEquals(null, obj)) return false;
		if (ReferenceEquals(this, obj)) return true;
		if (obj.GetType() != this.GetType()) return false;
		return Equals((Revision)obj);
	}

	public override int GetHashCode()
	{
		return Id?.GetHashCode() ?? 0;
	}
}
}
