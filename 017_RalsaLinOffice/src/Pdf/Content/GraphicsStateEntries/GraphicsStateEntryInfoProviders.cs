/*
 * Each class implements IPdfGraphicsStateEntryInfo for one graphics-state dictionary entry and
 * moves that entry's value between a PdfGraphicsState, a format-data provider, a PdfContentFormat
 * and the raw PdfBasicObject form. EntryInfo ties the class to its descriptor on PdfGraphicsState.
 * SetFormatDataValue pushes the state's value into the provider through PdfFormatHelper, and
 * GetFormatValue and SetFormatValue convert between the format property and the PDF object. Equals
 * and GetHashCode compare values in that object form, and their casts expect the shape
 * GetFormatValue builds. The pairs BG/BG2, UCR/UCR2 and TR/TR2 share one format property each, as
 * OP and op share overprint handling.
 */
using RalsaLin.Office.Pdf.Content.Colors;
using RalsaLin.Office.Pdf.Content.Text;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Helpers;

namespace RalsaLin.Office.Pdf.Content.GraphicsStateEntries
{
    /// <summary>
    /// Maps the entry to Stroke.LineJoin, carried as a PdfInteger that holds the enum's numeric
    /// value.
    /// </summary>
    internal sealed class LJ : IPdfGraphicsStateEntryInfo
    {
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.LJEntryInfo;
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            // GetValueOrDefault passes the type's default when the state holds no value, so an
            // absent value is still applied, as that default, not skipped; the classes below that
            // call GetValueOrDefault behave the same way.
            PdfFormatHelper.SetStrokeLineJoin(provider, state.LJ.GetValueOrDefault(), true);
        }
        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            // The cast to int matches SetFormatValue's cast back to PdfLineJoin, so the value
            // round-trips through the integer.
            return PdfInteger.Create((int)format.Stroke.LineJoin);
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            // The value must be a PdfInteger or the cast throws InvalidCastException; an integer
            // outside the enum's defined members still casts without error.
            format.Stroke.LineJoin = (PdfLineJoin)((PdfInteger)value).Value;
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            // Compares the integer payloads, not object identity, so two separate PdfInteger
            // objects holding 2 are equal.
            return ((PdfInteger)x).Value == ((PdfInteger)y).Value;
        }
        public int GetHashCode(PdfBasicObject obj)
        {
            // The hash is the integer itself, so equal payloads always give equal hashes, as
            // Equals requires.
            return ((PdfInteger)obj).Value;
        }
    }
    /// <summary>
    /// Maps the entry to Stroke.MiterLimit, carried as a PdfNumber.
    /// </summary>
    internal sealed class ML : IPdfGraphicsStateEntryInfo
    {
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.MLEntryInfo;
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            PdfFormatHelper.SetStrokeMiterLimit(provider, state.ML.GetValueOrDefault(), true);
        }
        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            return PdfNumber.Create(format.Stroke.MiterLimit);
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            format.Stroke.MiterLimit = ((PdfNumber)value).Value;
        }
        /// <summary>
        /// Equality and hashing both go through PdfDoubleComparer.Default, so values that comparer
        /// treats as equal also hash alike.
        /// </summary>
        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            return PdfDoubleComparer.Default.Equals(((PdfNumber)x).Value, ((PdfNumber)y).Value);
        }
        public int GetHashCode(PdfBasicObject obj)
        {
            return PdfDoubleComparer.Default.GetHashCode(((PdfNumber)obj).Value);
        }
    }
    /// <summary>
    /// Maps the entry to Stroke.DashPattern, carried as a two-slot array: slot 0 is the dash array
    /// and slot 1 the phase number.
    /// </summary>
    internal sealed class D : IPdfGraphicsStateEntryInfo
    {
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.DEntryInfo;
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            PdfFormatHelper.SetStrokeDashPattern(provider, state.D.GetValueOrDefault(), true);
        }
        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            PdfLineDashPattern pattern = format.Stroke.DashPattern;
            PdfArray array = PdfArray.Create(2);
            // When ToArray returns null an empty PdfArray is put in instead, so slot 0 always
            // holds an array for the PdfArray casts in Equals, GetHashCode and SetFormatValue; a
            // pattern whose ToArray gives [3 2] with phase 1 becomes [[3 2] 1].
            array.Add(pattern.ToArray() ?? PdfArray.Create());
            array.Add(PdfNumber.Create(pattern.Phase));

            return array;
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            PdfArray array = (PdfArray)value;
            // Both slots are read through Direct, so either one may be an indirect reference that
            // is resolved before the cast.
            format.Stroke.DashPattern = PdfLineDashPattern.FromArray((PdfArray)array[0].Direct,
                                                                     ((PdfNumber)array[1].Direct).Value);
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            PdfArray a = (PdfArray)x;
            PdfArray b = (PdfArray)y;
            // Phases are compared first, and the dash arrays only when phases match. Because both
            // arguments are cast to PdfArray, the call binds to the private static
            // Equals(PdfArray, PdfArray) overload.
            return PdfDoubleComparer.Default.Equals(((PdfNumber)a[1]).Value, ((PdfNumber)b[1]).Value) && Equals((PdfArray)a[0], (PdfArray)b[0]);
        }

        public int GetHashCode(PdfBasicObject obj)
        {
            PdfArray a = (PdfArray)obj;
            // Each dash element is hashed in order and the phase last, so [3 2] and [2 3] with the
            // same phase generally hash differently, in step with the order-sensitive comparison.
            System.HashCode hash = new System.HashCode();
            foreach (PdfNumber n in (PdfArray)a[0])
                hash.Add(PdfDoubleComparer.Default.GetHashCode(n.Value));
            hash.Add(PdfDoubleComparer.Default.GetHashCode(((PdfNumber)a[1]).Value));

            return hash.ToHashCode();
        }
        /// <summary>
        /// Arrays of different length are unequal at once; otherwise elements are compared pairwise
        /// with the double comparer, and two empty arrays are equal.
        /// </summary>
        private static bool Equals(PdfArray x, PdfArray y)
        {
            if (x.Count != y.Count) return false;
            for (int index = 0; index < x.Count; index++)
            {
                if (!PdfDoubleComparer.Default.Equals(((PdfNumber)x[index]).Value, ((PdfNumber)y[index]).Value))
                    return false;
            }
            return true;
        }
    }
    /// <summary>
    /// Maps the entry to DeviceIndependent.RenderingIntent, carried as a PdfName.
    /// </summary>
    internal sealed class RI : IPdfGraphicsStateEntryInfo
    {
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.RIEntryInfo;
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            PdfFormatHelper.SetDeviceIndependentRenderingIntent(provider, state.RI.GetValueOrDefault(), true);
        }
        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            // Returns the name object held in the intent's Value; SetFormatValue wraps a name in a
            // new PdfColorRenderingIntent.
            return format.DeviceIndependent.RenderingIntent.Value;
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            format.DeviceIndependent.RenderingIntent = new PdfColorRenderingIntent((PdfName)value);
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            // Name equality goes through PdfName.Equals, and the hash below uses the object's own
            // GetHashCode.
            return ((PdfName)x).Equals((PdfName)y);
        }

        public int GetHashCode(PdfBasicObject obj)
        {
            return obj.GetHashCode();
        }
    }
    /// <summary>
    /// Maps the entry to DeviceDependent.OverprintStroke, and may also set fill overprint when
    /// applying a state.
    /// </summary>
    internal sealed class OP : IPdfGraphicsStateEntryInfo
    {
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.OPEntryInfo;
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            // The value always goes to stroke overprint. It also goes to fill overprint, but only
            // when the state has no op value: OP true with op absent sets both to true, while OP
            // true with op false sets only stroke here and leaves fill to the op class.
            bool op = state.OP.GetValueOrDefault();
            PdfFormatHelper.SetDeviceDependentOverprintStroke(provider, op, true);
            if (!state.op.HasValue)
                PdfFormatHelper.SetDeviceDependentOverprintFill(provider, op, true);
        }

        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            // Returns the shared PdfBoolean.True and PdfBoolean.False objects rather than creating
            // new ones.
            if (!format.DeviceDependent.OverprintStroke) return PdfBoolean.False;
            return PdfBoolean.True;
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            format.DeviceDependent.OverprintStroke = ((PdfBoolean)value).Value;
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            return ((PdfBoolean)x).Value == ((PdfBoolean)y).Value;
        }

        public int GetHashCode(PdfBasicObject obj)
        {
            return ((PdfBoolean)obj).GetHashCode();
        }
    }
    /// <summary>
    /// Maps the entry to DeviceDependent.OverprintFill only; unlike OP it never touches stroke
    /// overprint.
    /// </summary>
    internal sealed class op : IPdfGraphicsStateEntryInfo
    {
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.opEntryInfo;
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            PdfFormatHelper.SetDeviceDependentOverprintFill(provider, state.op.GetValueOrDefault(), true);
        }

        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            if (!format.DeviceDependent.OverprintFill) return PdfBoolean.False;
            return PdfBoolean.True;
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            format.DeviceDependent.OverprintFill = ((PdfBoolean)value).Value;
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            return ((PdfBoolean)x).Value == ((PdfBoolean)y).Value;
        }

        public int GetHashCode(PdfBasicObject obj)
        {
            return ((PdfBoolean)obj).GetHashCode();
        }
    }

    /// <summary>
    /// Maps the entry to DeviceDependent.OverprintMode, carried as a PdfInteger whose payload is
    /// also its hash.
    /// </summary>
    internal sealed class OPM : IPdfGraphicsStateEntryInfo
    {
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.OPMEntryInfo;
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            PdfFormatHelper.SetDeviceDependentOverprintMode(provider, state.OPM.GetValueOrDefault(), true);
        }

        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            return PdfInteger.Create(format.DeviceDependent.OverprintMode);
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            format.DeviceDependent.OverprintMode = ((PdfInteger)value).Value;
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            return ((PdfInteger)x).Value == ((PdfInteger)y).Value;
        }
        public int GetHashCode(PdfBasicObject obj)
        {
            return ((PdfInteger)obj).Value;
        }
    }

    /// <summary>
    /// Maps the entry to the text font and size, carried as a two-slot array: slot 0 is the font
    /// and slot 1 the size.
    /// </summary>
    internal sealed class Font : IPdfGraphicsStateEntryInfo
    {
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.FontEntryInfo;
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            // GetFont returns font and size through out parameters, which go to the provider
            // together.
            state.GetFont(out PdfBasicFont bf, out double fs);
            PdfFormatHelper.SetTextFont(provider, bf, fs, true);
        }

        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            // When the format has no font the result is null, so no object is built for this
            // entry.
            PdfBasicFont bf = format.Text.GetFont(out double fs);
            if (bf != null)
            {
                PdfArray array = PdfArray.Create(2);
                // The font is made indirect if possible, and IndirectOrSelf then supplies the
                // reference, or the font itself when no reference exists.
                array.Add(bf.MakeIndirectIfPossible().IndirectOrSelf);
                array.Add(PdfNumber.Create(fs));
                return array;
            }
            return null;
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            PdfArray array = (PdfArray)value;
            // Slot 0 must be a PdfIndirectObject whose Value is the font dictionary, or a cast
            // throws; the size is read through Direct, so it may be indirect.
            format.Text.SetFont(PdfBasicFont.FromDictionaryInternal((PdfDictionary)((PdfIndirectObject)array[0]).Value),
                                ((PdfNumber)array[1].Direct).Value);
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            return Equals((PdfArray)x, (PdfArray)y);
        }

        public int GetHashCode(PdfBasicObject obj)
        {
            PdfArray a = (PdfArray)obj;
            // Combines the indirect object's hash with the size hashed through the double
            // comparer, mirroring the two checks in Equals.
            return System.HashCode.Combine(((PdfIndirectObject)a[0]).GetHashCode(), PdfDoubleComparer.Default.GetHashCode(((PdfNumber)a[1]).Value));
        }

        private static bool Equals(PdfArray x, PdfArray y)
        {
            // The font slots are compared with the == operator, and the sizes with the double
            // comparer.
            return x[0] == y[0] && PdfDoubleComparer.Default.Equals(((PdfNumber)x[1]).Value, ((PdfNumber)y[1]).Value);
        }
    }

    /// <summary>
    /// Maps the entry to DeviceDependent.BlackGeneration, the same property BG2 uses, so reading
    /// either entry from a format returns the same object.
    /// </summary>
    internal sealed class BG : IPdfGraphicsStateEntryInfo
    {
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.BGEntryInfo;
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            // Applies this value only when BG2 is null, so BG2 takes precedence whenever both are
            // present.
            if (state.BG2 == null)
                PdfFormatHelper.SetDeviceDependentBlackGeneration(provider, state.BG, true);
        }

        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            return format.DeviceDependent.BlackGeneration;
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            format.DeviceDependent.BlackGeneration = value;
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            // Uses the == operator on the two objects, unlike BG2, whose comparer calls Equals.
            return x == y;
        }

        public int GetHashCode(PdfBasicObject obj)
        {
            return obj.GetHashCode();
        }
    }
    internal sealed class BG2 : IPdfGraphicsStateEntryInfo
    {
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.BG2EntryInfo;
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            // Passes state.BG2 with no null check and no precedence test.
            PdfFormatHelper.SetDeviceDependentBlackGeneration(provider, state.BG2, true);
        }

        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            return format.DeviceDependent.BlackGeneration;
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            format.DeviceDependent.BlackGeneration = value;
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            // x must be non-null, since Equals is called on it.
            return x.Equals(y);
        }
        public int GetHashCode(PdfBasicObject obj)
        {
            return obj.GetHashCode();
        }
    }
    /// <summary>
    /// Shares DeviceDependent.UndercolorRemoval with UCR2 and applies its own value only when UCR2
    /// is null.
    /// </summary>
    internal sealed class UCR : IPdfGraphicsStateEntryInfo
    {
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.UCREntryInfo;
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            if (state.UCR2 == null)
                PdfFormatHelper.SetDeviceDependentUndercolorRemoval(provider, state.UCR, true);
        }

        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            return format.DeviceDependent.UndercolorRemoval;
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            format.DeviceDependent.UndercolorRemoval = value;
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            // Uses the == operator on the two objects, unlike UCR2, whose comparer calls Equals.
            return x == y;
        }

        public int GetHashCode(PdfBasicObject obj)
        {
            return obj.GetHashCode();
        }
    }
    /// <summary>
    /// Always pushes state.UCR2, overriding anything UCR would set, since UCR stands aside whenever
    /// UCR2 is present.
    /// </summary>
    internal sealed class UCR2 : IPdfGraphicsStateEntryInfo
    {
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.UCR2EntryInfo;
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            PdfFormatHelper.SetDeviceDependentUndercolorRemoval(provider, state.UCR2, true);
        }

        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            return format.DeviceDependent.UndercolorRemoval;
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            format.DeviceDependent.UndercolorRemoval = value;
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            return x.Equals(y);
        }

        public int GetHashCode(PdfBasicObject obj)
        {
            return obj.GetHashCode();
        }
    }
    /// <summary>
    /// Shares DeviceDependent.Transfer with TR2 and applies its own value only when TR2 is null.
    /// </summary>
    internal sealed class TR : IPdfGraphicsStateEntryInfo
    {
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.TREntryInfo;
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            if (state.TR2 == null)
                PdfFormatHelper.SetDeviceDependentTransfer(provider, state.TR, true);
        }
        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            return format.DeviceDependent.Transfer;
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            format.DeviceDependent.Transfer = value;
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            return x.Equals(y);
        }
        public int GetHashCode(PdfBasicObject obj)
        {
            return obj.GetHashCode();
        }
    }
    /// <summary>
    /// Always pushes state.TR2, which wins over TR because TR applies only when TR2 is null.
    /// </summary>
    internal sealed class TR2 : IPdfGraphicsStateEntryInfo
    {
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.TR2EntryInfo;
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            PdfFormatHelper.SetDeviceDependentTransfer(provider, state.TR2, true);
        }

        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            return format.DeviceDependent.Transfer;
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            format.DeviceDependent.Transfer = value;
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            return x.Equals(y);
        }

        public int GetHashCode(PdfBasicObject obj)
        {
            return obj.GetHashCode();
        }
    }
    /// <summary>
    /// Passes state.HT straight to the provider and stores the halftone object as given, with no
    /// paired entry or precedence test.
    /// </summary>
    internal sealed class HT : IPdfGraphicsStateEntryInfo
    {
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.HTEntryInfo;
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            PdfFormatHelper.SetDeviceDependentHalftone(provider, state.HT, true);
        }
        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            return format.DeviceDependent.Halftone;
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            format.DeviceDependent.Halftone = value;
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            return x.Equals(y);
        }

        public int GetHashCode(PdfBasicObject obj)
        {
            return obj.GetHashCode();
        }
    }
    /// <summary>
    /// Maps the entry to DeviceDependent.Flatness, compared and hashed through the double comparer.
    /// </summary>
    internal sealed class FL : IPdfGraphicsStateEntryInfo
    {
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.FLEntryInfo;
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            PdfFormatHelper.SetDeviceDependentFlatness(provider, state.FL.GetValueOrDefault(), true);
        }
        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            return PdfNumber.Create(format.DeviceDependent.Flatness);
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            format.DeviceDependent.Flatness = ((PdfNumber)value).Value;
        }
        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            return PdfDoubleComparer.Default.Equals(((PdfNumber)x).Value, ((PdfNumber)y).Value);
        }
        public int GetHashCode(PdfBasicObject obj)
        {
            return PdfDoubleComparer.Default.GetHashCode(((PdfNumber)obj).Value);
        }
    }
    /// <summary>
    /// Maps the entry to DeviceDependent.Smoothness, carried as a PdfNumber.
    /// </summary>
    internal sealed class SM : IPdfGraphicsStateEntryInfo
    {
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.SMEntryInfo;
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            PdfFormatHelper.SetDeviceDependentSmoothness(provider, state.SM.GetValueOrDefault(), true);
        }

        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            double d = format.DeviceDependent.Smoothness;
            // A NaN smoothness yields null, so no number is produced for this entry.
            if (double.IsNaN(d)) return null;
            return PdfNumber.Create(d);
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            format.DeviceDependent.Smoothness = ((PdfNumber)value).Value;
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            return PdfDoubleComparer.Default.Equals(((PdfNumber)x).Value, ((PdfNumber)y).Value);
        }
        public int GetHashCode(PdfBasicObject obj)
        {
            return PdfDoubleComparer.Default.GetHashCode(((PdfNumber)obj).Value);
        }
    }
    /// <summary>
    /// Maps the entry to Stroke.IsAdjusted, carried as a PdfBoolean and returned as the shared True
    /// or False object.
    /// </summary>
    internal sealed class SA : IPdfGraphicsStateEntryInfo
    {
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.SAEntryInfo;
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            PdfFormatHelper.SetStrokeIsAdjusted(provider, state.SA.GetValueOrDefault(), true);
        }

        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            if (!format.Stroke.IsAdjusted) return PdfBoolean.False;
            return PdfBoolean.True;
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            format.Stroke.IsAdjusted = ((PdfBoolean)value).Value;
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            return ((PdfBoolean)x).Value == ((PdfBoolean)y).Value;
        }


        public int GetHashCode(PdfBasicObject obj)
        {
            return ((PdfBoolean)obj).GetHashCode();
        }
    }

}
