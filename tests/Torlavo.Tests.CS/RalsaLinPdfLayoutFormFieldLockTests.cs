using System;
using System.Reflection;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The PDF library (part 027, the copy that is built of 017's Pdf files): a content laid
    /// out twice in a box, a form field group read as its own parent, and the author permission of a
    /// certification lock without parameters.
    /// </summary>
    public class RalsaLinPdfLayoutFormFieldLockTests
    {
        private static readonly Assembly RalsaLin = typeof(RalsaLin.Document.Layout).Assembly;

        private const BindingFlags Any = BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic;

        private static Type TypeOf(string name) => RalsaLin.GetType(name, true);

        /// <summary>Calls the constructor whose parameters are of the very types of the arguments.</summary>
        private static object New(string type, params object[] args) =>
            TypeOf(type).GetConstructor(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null, Array.ConvertAll(args, a => a.GetType()), null).Invoke(args);

        private static object Get(object target, string property) =>
            target.GetType().GetProperty(property, Any).GetValue(target);

        private static object Call(object target, string method, params object[] args)
        {
            try
            {
                return target.GetType().GetMethod(method, Any).Invoke(target, args);
            }
            catch (TargetInvocationException e)
            {
                System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(e.InnerException).Throw();
                throw;
            }
        }

        private static object Attached(object dictionary, string type) =>
            dictionary.GetType().GetMethod("GetOrCreateAttachedObject", Any).MakeGenericMethod(TypeOf(type)).Invoke(dictionary, null);

        [Fact]
        public void ContentLaidOutAgainInARoomierBoxIsNoLongerScaled()
        {
            object size = New("RalsaLin.Pdf.Content.PdfSize", 100d, 50d);
            object form = New("RalsaLin.Pdf.Content.PdfForm", New("RalsaLin.Pdf.PdfDocument"), size);
            object noPadding = New("RalsaLin.Drawing.Thickness", 0d);
            object tooBig = Enum.Parse(TypeOf("RalsaLin.Pdf.Annotations.PdfScaleCondition"), "ContentTooBig");
            object centre = New("RalsaLin.Pdf.Content.PdfPoint", 0.5d, 0.5d);
            object laidOut = TypeOf("RalsaLin.Pdf.Annotations.PdfFormattedContentObject").GetConstructors(BindingFlags.Instance | BindingFlags.NonPublic)[0]
                .Invoke(new[] { form, noPadding, tooBig, true, centre, centre });

            Call(laidOut, "Format", New("RalsaLin.Pdf.Content.PdfSize", 50d, 50d));
            Assert.Equal(true, Get(laidOut, "IsScaled"));
            Assert.Equal(50d, Get(laidOut, "PaddedWidth"));

            Call(laidOut, "Format", New("RalsaLin.Pdf.Content.PdfSize", 200d, 200d));
            Assert.Equal(false, Get(laidOut, "IsScaled"));
            Assert.Equal(100d, Get(laidOut, "PaddedWidth"));
            Assert.Equal(50d, Get(laidOut, "PaddedHeight"));
        }

        [Fact]
        public void AFieldGroupWhoseParentEntryNamesItselfHasNoParent()
        {
            object group = RalsaLinPdfTextFontTests.Dictionary("T", TypeOf("RalsaLin.Pdf.Objects.PdfString").GetMethod("Create", new[] { typeof(string) }).Invoke(null, new object[] { "Diagnostics" }));
            object indirect = TypeOf("RalsaLin.Pdf.Objects.PdfIndirectObject").GetMethod("Create", new[] { TypeOf("RalsaLin.Pdf.Objects.PdfBasicObject") }).Invoke(null, new[] { group });
            group.GetType().GetProperty("Item", new[] { typeof(string) }).SetValue(group, indirect, new object[] { "Parent" });
            object fieldGroup = Attached(group, "RalsaLin.Pdf.Forms.PdfFieldGroup");

            Assert.Null(Get(fieldGroup, "Parent"));
        }

        [Fact]
        public void ACertificationLockWithoutParametersGivesNoAuthorPermission()
        {
            object docMdp = Attached(RalsaLinPdfTextFontTests.Dictionary("Type", RalsaLinPdfTextFontTests.Name("SigRef"), "TransformMethod", RalsaLinPdfTextFontTests.Name("DocMDP")), "RalsaLin.Pdf.Forms.PdfSignatureLock");

            Assert.Null(Get(docMdp, "AuthorPermission"));
        }
    }
}
