using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The document library (part 027), DrawingML colours: the complement of a hue, a
    /// channel set on a colour held as hue, saturation and luminance, and the hash of a preset colour with a
    /// transform. A document cannot be built without a key (see RalsaLinLicenceCheckTests), so these cases go
    /// through what stands without one.
    /// </summary>
    public class RalsaLinDrawingMLColourTests
    {
        private static readonly Assembly RalsaLin = typeof(RalsaLin.Document.Layout).Assembly;

        private static Type TypeOf(string name) => RalsaLin.GetType(name, true);

        private static object Transform(string type, double parameter) =>
            Activator.CreateInstance(TypeOf("RalsaLin.DrawingML.ColorTransformData"),
                Enum.Parse(TypeOf("RalsaLin.DrawingML.ColorTransformDataType"), type), parameter);

        private static IList Transforms(params object[] transforms)
        {
            var list = (IList)Activator.CreateInstance(typeof(List<>).MakeGenericType(TypeOf("RalsaLin.DrawingML.ColorTransformData")));
            foreach (object transform in transforms)
                list.Add(transform);
            return list;
        }

        private static object Preset(string name, IList transforms) =>
            RalsaLinCssJpegMimeTests.Create("RalsaLin.DrawingML.PresetColorData", Enum.Parse(TypeOf("RalsaLin.DrawingML.ColorDataName"), name), transforms);

        private static int Argb(object colorData)
        {
            object value = RalsaLinCssJpegMimeTests.Invoke(colorData.GetType().GetMethod("CalculateValue"), colorData, new object[] { null });
            return (int)value.GetType().GetProperty("Argb").GetValue(value);
        }

        [Fact]
        public void TheComplementOfRedIsCyan()
        {
            Assert.Equal(unchecked((int)0xFF00FFFF), Argb(Preset("Red", Transforms(Transform("Comp", 0)))));
        }

        [Fact]
        public void ARedChannelSetOnAColourHeldAsHueKeepsItsGreenAndBlue()
        {
            // Halving white's luminance holds the colour as hue, saturation and luminance: mid grey.
            object grey = Preset("White", Transforms(Transform("LumMod", 0.5)));
            Assert.Equal(unchecked((int)0xFF808080), Argb(grey));

            object redGrey = Preset("White", Transforms(Transform("LumMod", 0.5), Transform("Red", 1)));

            Assert.Equal(unchecked((int)0xFFFF8080), Argb(redGrey));
        }

        [Fact]
        public void APresetColourWithATransformHashesAsTheEqualHexColour()
        {
            object presetHalfBlack = Preset("Black", Transforms(Transform("Alpha", 0.5)));
            object hexHalfBlack = RalsaLinCssJpegMimeTests.Create("RalsaLin.DrawingML.RgbHexColorData", 0, Transforms(Transform("Alpha", 0.5)));
            Assert.Equal(hexHalfBlack, presetHalfBlack);

            var colours = new HashSet<object> { hexHalfBlack };

            Assert.Contains(presetHalfBlack, colours);
        }
    }
}
