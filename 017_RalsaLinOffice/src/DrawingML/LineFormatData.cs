/*
 * Holds one set of line-format settings as eleven optional fields: width, cap, compound type, pen
 * alignment, dash type with custom dash stops, join type, miter limit, begin and end arrows, and
 * the line's fill. Each setter passes its backing field to CachingHelper.SetField instead of
 * writing it directly. Equals and GetHashCode read those same fields. Only the dash-stop
 * collection and the fill hold reference objects, so only they go through the Freezable freeze and
 * clone overrides; the other nine are nullable value types. Static delegates, built once at type
 * initialization, give get and set access to each property by name.
 */
using System;

using RalsaLin.Office.Caching;

namespace RalsaLin.Office.DrawingML
{
    /// <summary>
    /// Equality is by value across all eleven settings, so two separately built instances with the
    /// same settings compare equal.
    /// </summary>
    [global::System.Reflection.Obfuscation]
    sealed class LineFormatData
        : Freezable,
        IEquatable<LineFormatData>
    {
        /// <summary>
        /// Null means no width is set; Equals compares it exactly with lifted ==, so null matches
        /// only null.
        /// </summary>
        public long? Width
        {
            get
            {
                return width;
            }

            set
            {
                // Every setter in this class follows this same pattern of handing the instance,
                // the field by reference and the new value to CachingHelper.SetField; a new
                // property should do the same rather than assign the field directly.
                CachingHelper.SetField(
                    this,
                    ref width,
                    value);
            }
        }

        public LineFormatDataCapType? CapType
        {
            get
            {
                return capType;
            }

            set
            {
                CachingHelper.SetField(
                    this,
                    ref capType,
                    value);
            }
        }

        public LineFormatDataCompoundType? CompoundType
        {
            get
            {
                return compoundType;
            }

            set
            {
                CachingHelper.SetField(
                    this,
                    ref compoundType,
                    value);
            }
        }

        public LineFormatDataPenAlignment? PenAlignment
        {
            get
            {
                return penAlignment;
            }

            set
            {
                CachingHelper.SetField(
                    this,
                    ref penAlignment,
                    value);
            }
        }

        public LineFormatDataDashType? DashType
        {
            get
            {
                return dashType;
            }

            set
            {
                CachingHelper.SetField(
                    this,
                    ref dashType,
                    value);
            }
        }

        /// <summary>
        /// Unlike the enum-valued settings, this is a collection object: Equals compares it with
        /// RuntimeHelper.StructuralEquals rather than by reference, and FreezeMutableFields and
        /// CloneMutableFields both pass it on.
        /// </summary>
        public ValueTypeCollection<DashStop> Dashes
        {
            get
            {
                return dashes;
            }

            set
            {
                CachingHelper.SetField(
                    this,
                    ref dashes,
                    value);
            }
        }

        public LineFormatDataJoinType? JoinType
        {
            get
            {
                return joinType;
            }

            set
            {
                CachingHelper.SetField(
                    this,
                    ref joinType,
                    value);
            }
        }

        /// <summary>
        /// This is the only floating-point setting, and Equals compares it with
        /// RuntimeHelper.EqualsApprox rather than ==, so values that differ by a tiny rounding
        /// error can still count as equal.
        /// </summary>
        public double? MiterJoinLimit
        {
            get
            {
                return miterJoinLimit;
            }

            set
            {
                CachingHelper.SetField(
                    this,
                    ref miterJoinLimit,
                    value);
            }
        }

        /// <summary>
        /// BeginArrow and EndArrow share one nullable struct type and are each compared with the
        /// lifted == operator.
        /// </summary>
        public LineFormatDataArrow? BeginArrow
        {
            get
            {
                return beginArrow;
            }

            set
            {
                CachingHelper.SetField(
                    this,
                    ref beginArrow,
                    value);
            }
        }

        public LineFormatDataArrow? EndArrow
        {
            get
            {
                return endArrow;
            }

            set
            {
                CachingHelper.SetField(
                    this,
                    ref endArrow,
                    value);
            }
        }

        /// <summary>
        /// Any FillFormatData subclass may be stored here, such as PatternFillFormatData. It is
        /// compared with RuntimeHelper.StructuralEquals and is the second of the two fields that
        /// freezing and cloning visit.
        /// </summary>
        public FillFormatData Fill
        {
            get
            {
                return fill;
            }

            set
            {
                CachingHelper.SetField(
                    this,
                    ref fill,
                    value);
            }
        }

        /// <summary>
        /// Any object that is not a LineFormatData becomes null through the as cast, and the typed
        /// overload then returns false.
        /// </summary>
        public override bool Equals(object other)
        {
            return this.Equals(other as LineFormatData);
        }

        public bool Equals(LineFormatData other)
        {
            // && binds tighter than ||, so this reads: the same reference, or other is non-null
            // and every field matches. The nullable long and enum fields use lifted ==, where two
            // nulls match and one null does not; for example, a width of null against 100 gives
            // false. For MiterJoinLimit, the first test requires both values or neither to be
            // null. Only after that is .Value read, so a null against 4.0 yields false instead of
            // throwing InvalidOperationException.
            return ReferenceEquals(this, other)
              || other != null
              && width == other.width
              && capType == other.capType
              && compoundType == other.compoundType
              && penAlignment == other.penAlignment
              && dashType == other.dashType
              && RuntimeHelper.StructuralEquals(dashes, other.dashes)
              && joinType == other.joinType
              && ((miterJoinLimit == null) == (other.miterJoinLimit == null))
              && (miterJoinLimit == null || RuntimeHelper.EqualsApprox(miterJoinLimit.Value, other.miterJoinLimit.Value))
              && beginArrow == other.beginArrow
              && endArrow == other.endArrow
              && RuntimeHelper.StructuralEquals(fill, other.fill);
        }

        /// <summary>
        /// Adds each field's hash to a HashCodes accumulator, using 0 for a null field, then casts
        /// the total to int. Any field added to Equals should be added here too, so that equal
        /// instances still hash alike.
        /// </summary>
        public override int GetHashCode()
        {
            var hash = default(HashCodes);

            hash.Add(width?.GetHashCode() ?? 0);
            hash.Add(capType?.GetHashCode() ?? 0);
            hash.Add(compoundType?.GetHashCode() ?? 0);
            hash.Add(penAlignment?.GetHashCode() ?? 0);
            hash.Add(dashType?.GetHashCode() ?? 0);
            hash.Add(dashes?.GetHashCode() ?? 0);
            hash.Add(joinType?.GetHashCode() ?? 0);
            hash.Add(miterJoinLimit?.GetHashCode() ?? 0);
            hash.Add(beginArrow?.GetHashCode() ?? 0);
            hash.Add(endArrow?.GetHashCode() ?? 0);
            hash.Add(fill?.GetHashCode() ?? 0);

            return (int)hash;
        }

        /// <summary>
        /// Only dashes and fill are passed on, because the other nine fields are value types. The
        /// context argument is forwarded unchanged to both calls, and any new reference-typed field
        /// would need a line here.
        /// </summary>
        protected override void FreezeMutableFields(object context)
        {
            this.FreezeMutableField(ref dashes, context);
            this.FreezeMutableField(ref fill, context);
        }

        /// <summary>
        /// This visits the same two fields as FreezeMutableFields. The nullable value-type fields
        /// need no call because they hold no reference to share.
        /// </summary>
        protected override void CloneMutableFields()
        {
            this.CloneMutableField(ref dashes);
            this.CloneMutableField(ref fill);
        }

        /// <summary>
        /// DebuggerBrowsable Never hides the backing fields from debugger variable views, so the
        /// debugger shows the public properties in their place.
        /// </summary>
        [global::System.Diagnostics.DebuggerBrowsable(global::System.Diagnostics.DebuggerBrowsableState.Never)]
        long? width;

        [global::System.Diagnostics.DebuggerBrowsable(global::System.Diagnostics.DebuggerBrowsableState.Never)]
        LineFormatDataCapType? capType;

        [global::System.Diagnostics.DebuggerBrowsable(global::System.Diagnostics.DebuggerBrowsableState.Never)]
        LineFormatDataCompoundType? compoundType;

        [global::System.Diagnostics.DebuggerBrowsable(global::System.Diagnostics.DebuggerBrowsableState.Never)]
        LineFormatDataPenAlignment? penAlignment;

        [global::System.Diagnostics.DebuggerBrowsable(global::System.Diagnostics.DebuggerBrowsableState.Never)]
        LineFormatDataDashType? dashType;

        [global::System.Diagnostics.DebuggerBrowsable(global::System.Diagnostics.DebuggerBrowsableState.Never)]
        ValueTypeCollection<DashStop> dashes;

        [global::System.Diagnostics.DebuggerBrowsable(global::System.Diagnostics.DebuggerBrowsableState.Never)]
        LineFormatDataJoinType? joinType;

        [global::System.Diagnostics.DebuggerBrowsable(global::System.Diagnostics.DebuggerBrowsableState.Never)]
        double? miterJoinLimit;

        [global::System.Diagnostics.DebuggerBrowsable(global::System.Diagnostics.DebuggerBrowsableState.Never)]
        LineFormatDataArrow? beginArrow;

        [global::System.Diagnostics.DebuggerBrowsable(global::System.Diagnostics.DebuggerBrowsableState.Never)]
        LineFormatDataArrow? endArrow;

        [global::System.Diagnostics.DebuggerBrowsable(global::System.Diagnostics.DebuggerBrowsableState.Never)]
        FillFormatData fill;

        /// <summary>
        /// Each delegate is created once, in the static initializer, from the property named by the
        /// string. The string must match that property's name, so renaming a property means
        /// updating both of its strings here.
        /// </summary>
        public static readonly global::System.Func<LineFormatData, long?> WidthGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, long?>("Width");
        public static readonly global::System.Action<LineFormatData, long?> WidthSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, long?>("Width");
        public static readonly global::System.Func<LineFormatData, LineFormatDataCapType?> CapTypeGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, LineFormatDataCapType?>("CapType");
        public static readonly global::System.Action<LineFormatData, LineFormatDataCapType?> CapTypeSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, LineFormatDataCapType?>("CapType");
        public static readonly global::System.Func<LineFormatData, LineFormatDataCompoundType?> CompoundTypeGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, LineFormatDataCompoundType?>("CompoundType");
        public static readonly global::System.Action<LineFormatData, LineFormatDataCompoundType?> CompoundTypeSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, LineFormatDataCompoundType?>("CompoundType");
        public static readonly global::System.Func<LineFormatData, LineFormatDataPenAlignment?> PenAlignmentGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, LineFormatDataPenAlignment?>("PenAlignment");
        public static readonly global::System.Action<LineFormatData, LineFormatDataPenAlignment?> PenAlignmentSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, LineFormatDataPenAlignment?>("PenAlignment");
        public static readonly global::System.Func<LineFormatData, LineFormatDataDashType?> DashTypeGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, LineFormatDataDashType?>("DashType");
        public static readonly global::System.Action<LineFormatData, LineFormatDataDashType?> DashTypeSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, LineFormatDataDashType?>("DashType");
        public static readonly global::System.Func<LineFormatData, ValueTypeCollection<DashStop>> DashesGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, ValueTypeCollection<DashStop>>("Dashes");
        public static readonly global::System.Action<LineFormatData, ValueTypeCollection<DashStop>> DashesSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, ValueTypeCollection<DashStop>>("Dashes");
        public static readonly global::System.Func<LineFormatData, LineFormatDataJoinType?> JoinTypeGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, LineFormatDataJoinType?>("JoinType");
        public static readonly global::System.Action<LineFormatData, LineFormatDataJoinType?> JoinTypeSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, LineFormatDataJoinType?>("JoinType");
        public static readonly global::System.Func<LineFormatData, double?> MiterJoinLimitGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, double?>("MiterJoinLimit");
        public static readonly global::System.Action<LineFormatData, double?> MiterJoinLimitSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, double?>("MiterJoinLimit");
        public static readonly global::System.Func<LineFormatData, LineFormatDataArrow?> BeginArrowGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, LineFormatDataArrow?>("BeginArrow");
        public static readonly global::System.Func<LineFormatData, LineFormatDataArrow?> EndArrowGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, LineFormatDataArrow?>("EndArrow");
        public static readonly global::System.Action<LineFormatData, LineFormatDataArrow?> BeginArrowSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, LineFormatDataArrow?>("BeginArrow");
        public static readonly global::System.Action<LineFormatData, LineFormatDataArrow?> EndArrowSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, LineFormatDataArrow?>("EndArrow");
        public static readonly global::System.Func<LineFormatData, FillFormatData> FillGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, FillFormatData>("Fill");
        public static readonly global::System.Action<LineFormatData, FillFormatData> FillSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, FillFormatData>("Fill");
    }
}
