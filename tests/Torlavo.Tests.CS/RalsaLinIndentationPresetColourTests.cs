using System;
using System.Reflection;
using RalsaLin.Document;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The document library (part 027, the copy that is built of 017's files): the first-line indentation of a
    /// paragraph format, the preset colour LightGoldenrodYellow, and the levels of a list style copied into a list. A document cannot be built without a key
    /// (see RalsaLinLicenceCheckTests), so these cases go through what stands without one.
    /// </summary>
    public class RalsaLinIndentationPresetColourTests
    {
        [Fact]
        public void ChangingTheFirstLineIndentation_KeepsTheLeftIndentation()
        {
            var format = new ParagraphFormat { LeftIndentation = 36 };
            format.SpecialIndentation = 18;
            Assert.Equal(36, format.LeftIndentation);

            format.SpecialIndentation = 10;
            Assert.Equal(36, format.LeftIndentation);

            format.SpecialIndentation = 0;
            Assert.Equal(36, format.LeftIndentation);
        }

        [Fact]
        public void ThePresetColourLightGoldenrodYellow_IsTheStandardOne()
        {
            Type convert = Type.GetType("RalsaLin.Document.OpenXml.Drawing.DrawingMLConvert, RalsaLin027", true);
            var color = (Color)convert.GetMethod("FromPresetColor", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic)
                .Invoke(null, new object[] { "ltGoldenrodYellow" });

            Assert.Equal(new Color(250, 250, 210), color);
        }

        [Fact]
        public void TheLevelsOfAListStyle_CopyIntoAList()
        {
            var levels = new ListStyle(ListTemplateType.NumberWithDot).ListLevelFormats;

            var copy = new System.Collections.Generic.List<ListLevelFormat>(levels);

            Assert.Equal(9, copy.Count);
            Assert.Same(levels[8], copy[8]);
        }
    }
}
