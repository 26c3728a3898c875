using System;
using System.Collections.Generic;
using System.Reflection;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The document library's renderer (part 027, the copy that is built): preset
    /// shapes drawn around a text, and a drawing placed relative to the outside margin.
    /// </summary>
    public class RalsaLinShapeTextAreaMarginTests
    {
        private static readonly Assembly RalsaLin = typeof(RalsaLin.Document.Layout).Assembly;

        private const string Geometry = "External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.";

        private static Type TypeOf(string name) => RalsaLin.GetType(name, true);

        private static object Invoke(Func<object> call)
        {
            try
            {
                return call();
            }
            catch (TargetInvocationException e)
            {
                throw e.InnerException;
            }
        }

        private static object Calculator(string name, IDictionary<string, double> adjustValues)
        {
            return Invoke(() => Activator.CreateInstance(TypeOf(Geometry + name), BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic,
                null, new object[] { adjustValues }, null));
        }

        private static object CallOn(object target, string method, params object[] args)
        {
            return Invoke(() => target.GetType().GetMethod(method, BindingFlags.Instance | BindingFlags.Public).Invoke(target, args));
        }

        private static object Size(double width, double height) => Activator.CreateInstance(TypeOf("RalsaLin.Drawing.Size"), width, height);

        private static double Get(object value, string property) => (double)value.GetType().GetProperty(property).GetValue(value);

        /// <summary>The text area of the shape drawn in a width x height box at the origin.</summary>
        private static object TextBounds(object calculator, double width, double height)
        {
            object rect = Activator.CreateInstance(TypeOf("RalsaLin.Drawing.Rect"), 0.0, 0.0, width, height);
            object guides = Activator.CreateInstance(TypeOf(Geometry + "PresetGuides"), BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic,
                null, new[] { rect }, null);
            return CallOn(calculator, "CalculateTextBounds", guides);
        }

        [Fact]
        public void AHexagonWithoutAdjustValuesIsSizedForItsText()
        {
            object hexagon = Calculator("HexagonGeometryCalculator", null);

            object size = CallOn(hexagon, "CalculateSize", Size(100, 20));

            Assert.Equal(100, Get(size, "Width"), 6);
            Assert.Equal(20, Get(size, "Height"), 6);
        }

        [Fact]
        public void ShapesWithoutAdjustValuesLeaveTheTextTheRoomTheyAreSizedFor()
        {
            // A square parallelogram keeps half its width for text, as its CalculateSize assumes.
            object parallelogram = Calculator("ParallelogramGeometryCalculator", new Dictionary<string, double>());
            Assert.Equal(50, Get(TextBounds(parallelogram, 100, 100), "Width"), 6);

            // A regular pentagon sized for a text gives back that text's height.
            object pentagon = Calculator("RegularPentagonGeometryCalculator", new Dictionary<string, double>());
            object size = CallOn(pentagon, "CalculateSize", Size(100, 40));
            Assert.Equal(40, Get(TextBounds(pentagon, Get(size, "Width"), Get(size, "Height")), "Height"), 6);
        }

        [Fact]
        public void TheOutsideMarginIsTheOppositeVerticalBandOfTheInsideMargin()
        {
            Type relative = TypeOf("External.Rendering.DocumentObjectModel.Shapes.RelativeVertical");
            MethodInfo evaluate = TypeOf("External.Rendering.Shapes.FormattedDrawingPositionResolver")
                .GetMethod("EvaluateInsideOutsideValue", BindingFlags.Static | BindingFlags.NonPublic, null, new[] { relative, typeof(int) }, null);
            Func<string, int, string> band = (value, page) => evaluate.Invoke(null, new[] { Enum.Parse(relative, value), (object)page }).ToString();

            Assert.Equal("TopMargin", band("InsideMargin", 1));
            Assert.Equal("BottomMargin", band("OutsideMargin", 1));
            Assert.Equal("BottomMargin", band("InsideMargin", 2));
            Assert.Equal("TopMargin", band("OutsideMargin", 2));
        }
    }
}
