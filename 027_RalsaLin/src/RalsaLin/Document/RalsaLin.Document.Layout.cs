/*
 * Base for the size and placement data of a drawn element; InlineLayout is the subtype that
 * reports not floating, and the static factories create either kind. Clone works in two steps:
 * CreateInstance builds the subtype with its own fields, then CloneMembers copies the members
 * every layout shares.
 */
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Reflection;

namespace RalsaLin.Document;

[DebuggerDisplay("{DebuggerDisplay,nq}")]
public abstract class Layout
{
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private Size size;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private RalsaLin.Document.Drawing.Transform transform;

    public Padding EffectPadding { get; set; } = Padding.Empty;

    public abstract bool IsFloating { get; }

    public bool LockAspectRatio { get; set; }

    public Size Size
    {
        get
        {
            return size;
        }
        // Setting a size drops any relative size, so the explicit size takes over.
        set
        {
            size = value;
            RelativeSize = null;
        }
    }

    public RalsaLin.Document.Drawing.Transform Transform
    {
        // The transform is created on first read, so the getter never returns null. Setting null
        // just makes the next read create a fresh transform.
        get
        {
            return transform ?? (transform = new RalsaLin.Document.Drawing.Transform());
        }
        [param: AllowNull]
        set
        {
            transform = value;
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    [Obfuscation]
    protected abstract string DebuggerDisplay { get; }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal RalsaLin.Document.Drawing.RelativeSize RelativeSize { get; set; }

    internal Layout(Size size)
    {
        this.size = size;
    }

    public static InlineLayout Inline(Size size)
    {
        return new InlineLayout(size);
    }

    public static InlineLayout Inline(double width, double height, LengthUnit unit)
    {
        return Inline(new Size(width, height, unit));
    }

    public static FloatingLayout Floating(HorizontalPosition horizontalPosition, VerticalPosition verticalPosition, Size size)
    {
        return new FloatingLayout(horizontalPosition, verticalPosition, size);
    }

    /// <summary>
    /// Transform and relative size are cloned, but EffectPadding and LockAspectRatio are
    /// assigned as they are. Size is not copied here; the size comes from CreateInstance.
    /// </summary>
    protected virtual void CloneMembers(Layout source)
    {
        if (source != null)
        {
            LockAspectRatio = source.LockAspectRatio;
            transform = source.transform?.Clone();
            EffectPadding = source.EffectPadding;
            RelativeSize = source.RelativeSize?.Clone();
        }
    }

    /// <summary>
    /// Each subtype returns a new instance of its own type carrying its own fields; Clone then
    /// copies the shared members onto it.
    /// </summary>
    protected abstract Layout CreateInstance();

    internal Layout Clone()
    {
        Layout layout = CreateInstance();
        layout.CloneMembers(this);
        return layout;
    }
}
