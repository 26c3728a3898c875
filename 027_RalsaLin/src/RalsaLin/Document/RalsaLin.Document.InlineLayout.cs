/*
 * Layout for content placed in the text flow. It never floats, and its clone starts from a new
 * instance with the same size.
 */
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.Document;

public sealed class InlineLayout : Layout
{
    public override bool IsFloating => false;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    protected override string DebuggerDisplay => string.Format(CultureInfo.InvariantCulture, "Inline: Size = {0}", base.Size);

    public InlineLayout(Size size)
        : base(size)
    {
    }

    protected override Layout CreateInstance()
    {
        return new InlineLayout(base.Size);
    }
}
