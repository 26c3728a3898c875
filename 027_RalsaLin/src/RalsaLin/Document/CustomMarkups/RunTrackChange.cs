using System.Runtime.CompilerServices;

namespace RalsaLin.Document.CustomMarkups;

/// <summary>
/// Unlike the other markup types, its MarkupType comes from the constructor argument, so one class
/// serves several change kinds.
/// </summary>
internal sealed class RunTrackChange : CustomMarkup
{
	private readonly CustomMarkupType runTrackChangeType;

	[MethodImpl(MethodImplOptions.NoInlining)]
	public RunTrackChange(CustomMarkupType runTrackChangeType) { }

	public override CustomMarkupType MarkupType
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return default(CustomMarkupType); }
	}

	public string Id
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
		[MethodImpl(MethodImplOptions.NoInlining)]
		set { }
	}
	private string id;

	public string Author
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
		[MethodImpl(MethodImplOptions.NoInlining)]
		set { }
	}
	private string author;

	/// <summary>
	/// Stored as a string, exactly as given, and never parsed into a date.
	/// </summary>
	public string Date
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
		[MethodImpl(MethodImplOptions.NoInlining)]
		set { }
	}
	private string date;
}
