using System;
using System.Collections.Generic;
using System.Globalization;
using System.Reflection;
using RalsaLin.Document;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.MailMerging;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The document library (part 027): a text box format cloned after its shrink mode
    /// was left, a TC entry whose level is not a digit, a mail-merge record given as a dictionary of numbers,
    /// and a date picture that writes AM/PM in capitals.
    /// </summary>
    public class RalsaLinTextBoxTcMergeDateTests
    {
        private static readonly Assembly RalsaLin = typeof(RalsaLin.Document.Layout).Assembly;

        private static Type TypeOf(string name) => RalsaLin.GetType(name, true);

        private static object Call(Type type, string method, object target, params object[] args)
            => RalsaLinCssJpegMimeTests.Invoke(type.GetMethod(method, BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic), target, args);

        [Fact]
        public void ATextBoxFormatThatLeftShrinkModeWithAScaleStillClones()
        {
            var format = (TextBoxFormat)Activator.CreateInstance(typeof(TextBoxFormat), true);
            format.AutoFit = TextAutoFit.ShrinkTextOnOverflow;
            format.AutoFitShrinkTextFontScale = 0.5;
            format.AutoFit = TextAutoFit.None;

            var clone = (TextBoxFormat)Call(typeof(TextBoxFormat), "Clone", format);

            Assert.Equal(TextAutoFit.None, clone.AutoFit);
            Assert.Equal(0.5, clone.AutoFitShrinkTextFontScale);
        }

        [Fact]
        public void ATcEntryWhoseLevelIsNotADigitIsAtLevelOne()
        {
            object tc = RalsaLinCssJpegMimeTests.Create("RalsaLin.Document.Fields.TcSwitches", "\"Diagnostic amiante\" \\l a");

            Assert.Equal(OutlineLevel.Level1, tc.GetType().GetProperty("OutlineLevel").GetValue(tc));
            Assert.Equal("Diagnostic amiante", tc.GetType().GetProperty("Text").GetValue(tc));
        }

        [Fact]
        public void AMergeRecordGivenAsADictionaryOfNumbersGivesItsValues()
        {
            var record = new Dictionary<string, int> { { "Surface", 42 } };
            var source = (IMailMergeDataSource)Call(TypeOf("RalsaLin.Document.MailMerging.MailMergeDataSource"), "Create", null, record);

            Assert.True(source.MoveNext());
            Assert.True(source.TryGetValue("Surface", out object value));
            Assert.Equal(42, value);
        }

        [Fact]
        public void ADatePictureWithCapitalAmPmShowsTheDesignator()
        {
            Type fieldInfo = TypeOf("RalsaLin.Document.Fields.FieldInfo");
            object info = Call(fieldInfo, "Parse", null, "Visite \\@ \"h:mm AM/PM\"");

            string shown = (string)Call(fieldInfo, "GetFormattedValue", null, new DateTime(2024, 3, 5, 14, 30, 0), info, CultureInfo.InvariantCulture, null);

            Assert.Equal("2:30 PM", shown);
        }
    }
}
