/*
 * Holds the settings of a gradient fill: gradient kind, flip, rotation with the shape, angle,
 * scaling, the fill and tile rectangles, and the ordered list of colour stops. Every property
 * writes through SetField from the freezable base. The stop collection is the one field passed to
 * the base's freeze and clone steps. Equality and hashing cover the stored fields, and static
 * delegate pairs expose several properties by name for code that reads or writes them generically.
 */
namespace RalsaLin.Office.DrawingML
{
    using System;
    using System.Diagnostics;
    using RalsaLin.Office.Caching;

    [System.Reflection.Obfuscation]
    internal sealed class GradientFillFormatData : FillFormatData, IEquatable<GradientFillFormatData>
    {
        /// <summary>
        /// Each Get and Set pair is built once per class by reflection from a property name taken
        /// with nameof, so renaming the property keeps the lookup string in step.
        /// </summary>
        public static readonly Func<GradientFillFormatData, GradientFillFormatDataType?> GradientTypeGet = ReflectionHelper.CreatePropertyGetDelegate<GradientFillFormatData, GradientFillFormatDataType?>(nameof(GradientType));
        public static readonly Action<GradientFillFormatData, GradientFillFormatDataType?> GradientTypeSet = ReflectionHelper.CreatePropertySetDelegate<GradientFillFormatData, GradientFillFormatDataType?>(nameof(GradientType));

        public static readonly Func<GradientFillFormatData, bool?> RotateWithShapeGet = ReflectionHelper.CreatePropertyGetDelegate<GradientFillFormatData, bool?>(nameof(RotateWithShape));
        public static readonly Action<GradientFillFormatData, bool?> RotateWithShapeSet = ReflectionHelper.CreatePropertySetDelegate<GradientFillFormatData, bool?>(nameof(RotateWithShape));

        public static readonly Func<GradientFillFormatData, double?> AngleGet = ReflectionHelper.CreatePropertyGetDelegate<GradientFillFormatData, double?>(nameof(Angle));
        public static readonly Action<GradientFillFormatData, double?> AngleSet = ReflectionHelper.CreatePropertySetDelegate<GradientFillFormatData, double?>(nameof(Angle));

        public static readonly Func<GradientFillFormatData, bool?> ScaledGet = ReflectionHelper.CreatePropertyGetDelegate<GradientFillFormatData, bool?>(nameof(Scaled));
        public static readonly Action<GradientFillFormatData, bool?> ScaledSet = ReflectionHelper.CreatePropertySetDelegate<GradientFillFormatData, bool?>(nameof(Scaled));

        public static readonly Func<GradientFillFormatData, ValueTypeCollection<GradientStopData>?> StopsGet = ReflectionHelper.CreatePropertyGetDelegate<GradientFillFormatData, ValueTypeCollection<GradientStopData>?>(nameof(Stops));
        public static readonly Action<GradientFillFormatData, ValueTypeCollection<GradientStopData>?> StopsSet = ReflectionHelper.CreatePropertySetDelegate<GradientFillFormatData, ValueTypeCollection<GradientStopData>?>(nameof(Stops));

        /// <summary>
        /// Fixed for this class, so every gradient reports the same kind; GetHashCode folds it in,
        /// which separates gradients only from other fill kinds.
        /// </summary>
        public override FillFormatDataType FillDataType => FillFormatDataType.Gradient;

        /// <summary>
        /// Gets or sets a <see cref="PositionOptions"/> enum value representing the flip of the fill.
        /// </summary>
        public PositionOptions? Flip
        {
            get
            {
                return this.flip;
            }

            // Like every setter in this class, the write goes through the base's SetField instead
            // of assigning the field; assigning the field elsewhere would bypass that call.
            set
            {
                this.SetField(ref this.flip, value);
            }
        }

        /// <summary>
        /// Null means no flip is set; each nullable setting in this class starts as null, whether
        /// the initializer says default or null.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PositionOptions? flip = default;

        /// <summary>
        /// Gets or sets a value indicating whether the gradient rotates with the shape.
        /// </summary>
        public bool? RotateWithShape
        {
            get
            {
                return this.rotateWithShape;
            }

            set
            {
                this.SetField(ref this.rotateWithShape, value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool? rotateWithShape = default;

        /// <summary>
        /// Gets or sets the color and position stops of the gradient.
        /// </summary>
        public ValueTypeCollection<GradientStopData>? Stops
        {
            get
            {
                return this.stops;
            }

            set
            {
                this.SetField(ref this.stops, value);
            }
        }

        /// <summary>
        /// The stop list is the field passed to FreezeMutableField and CloneMutableField in the
        /// overrides at the end of the class.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ValueTypeCollection<GradientStopData>? stops = default;

        /// <summary>
        /// Gets or sets the shape gradient type.
        /// </summary>
        public GradientFillFormatDataType? GradientType
        {
            get
            {
                return this.gradientType;
            }

            set
            {
                this.SetField(ref this.gradientType, value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private GradientFillFormatDataType? gradientType = default;

        /// <summary>
        /// Gets or sets the angle of the gradient fill.
        /// </summary>
        public double? Angle
        {
            get
            {
                return this.angle;
            }

            set
            {
                this.SetField(ref this.angle, value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double? angle = null;

        /// <summary>
        /// Gets or sets a value indicating whether the gradient is scaled along with
        /// the object.
        /// </summary>
        public bool? Scaled
        {
            get
            {
                return this.scaled;
            }

            set
            {
                this.SetField(ref this.scaled, value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool? scaled = null;

        /// <summary>
        /// Gets or sets the fill rectangle of the gradient.
        /// </summary>
        public RelativeRectangle? FillRectangle
        {
            get
            {
                return this.fillRectangle;
            }

            set
            {
                this.SetField(ref this.fillRectangle, value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private RelativeRectangle? fillRectangle = null;

        /// <summary>
        /// Gets or sets the tile rectangle of the gradient.
        /// </summary>
        public RelativeRectangle? TileRectangle
        {
            get
            {
                return this.tileRectangle;
            }

            set
            {
                this.SetField(ref this.tileRectangle, value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private RelativeRectangle? tileRectangle = null;

        /// <summary>
        /// Routes base-typed comparison to the typed overload; a fill of another kind becomes null
        /// through the as cast and so compares unequal.
        /// </summary>
        public override bool Equals(FillFormatData other)
        {
            return this.Equals(other as GradientFillFormatData);
        }

        /// <summary>
        /// Apart from reference identity, a non-null instance must match on every stored field.
        /// Lifted nullable comparison treats two nulls as equal and a null against a value as
        /// unequal, so an angle of null differs from an angle of 0.
        /// </summary>
        public bool Equals(GradientFillFormatData other)
        {
            // GradientType is compared here but does not feed the hash;
            // stops are compared by structure, not by reference.
            return object.ReferenceEquals(this, other) || other != null
                && this.gradientType == other.gradientType
                && this.flip == other.flip
                && this.rotateWithShape == other.rotateWithShape
                && RuntimeHelper.StructuralEquals(this.stops, other.stops)
                && this.angle == other.angle
                && this.scaled == other.scaled
                && this.fillRectangle == other.fillRectangle
                && this.tileRectangle == other.tileRectangle;
        }

        public override int GetHashCode()
        {
#pragma warning disable IDE0042 // Deconstruct variable declaration
            // Fields are added to the accumulator in a fixed order; reordering the adds changes
            // every hash value but not equality.
            HashCodes hashCode = default;
            hashCode.Add(this.FillDataType.GetHashCode());
            {
                // Each nullable field adds 0 when unset and otherwise its own hash; the ref local
                // reads the field in place.
                ref PositionOptions? value = ref this.flip;
                hashCode.Add(value != null ? value.GetHashCode() : 0);
            }
            {
                ref bool? value = ref this.rotateWithShape;
                hashCode.Add(value != null ? value.GetHashCode() : 0);
            }
            // The stop list is a reference, so it is tested for null directly before its hash is
            // taken, with 0 standing for no stops.
            hashCode.Add(this.stops != null ? this.stops.GetHashCode() : 0);
            {
                ref double? value = ref this.angle;
                hashCode.Add(value != null ? value.GetHashCode() : 0);
            }
            {
                ref bool? value = ref this.scaled;
                hashCode.Add(value != null ? value.GetHashCode() : 0);
            }
            {
                ref RelativeRectangle? value = ref this.fillRectangle;
                hashCode.Add(value != null ? value.GetHashCode() : 0);
            }
            {
                ref RelativeRectangle? value = ref this.tileRectangle;
                hashCode.Add(value != null ? value.GetHashCode() : 0);
            }
            // The accumulated value is converted to the final int hash.
            return (int)hashCode;
#pragma warning restore IDE0042 // Deconstruct variable declaration
        }

        /// <inheritdoc/>
        protected override void FreezeMutableFields(object? context)
        {
            // Passes the stops collection on for freezing with the same context; no other field is
            // handed on here.
            this.FreezeMutableField(ref this.stops, context);
        }

        /// <inheritdoc/>
        protected override void CloneMutableFields()
        {
            // Mirrors the freeze override: the stops collection is the only field passed on when
            // cloning.
            this.CloneMutableField(ref this.stops);
        }
    }
}
