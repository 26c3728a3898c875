using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using System.Threading;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The document library (part 027): a full cache of disposable values, text numbers
    /// read in the evaluation culture of a formula, an object table with an empty cell sorted, an array of
    /// disposable objects enumerated, and Arabic text shaped after a lam or with a mark between lam and alef.
    /// </summary>
    public class RalsaLinCacheFormulaSortArabicTests
    {
        private static readonly Assembly RalsaLin = typeof(RalsaLin.Document.Layout).Assembly;

        private static Type TypeOf(string name) => RalsaLin.GetType(name, true);

        private static MethodInfo Static(string type, string method, int parameters) => RalsaLinWordXmlImageColourTests.Method(TypeOf(type), method, parameters);

        private sealed class Resource : IDisposable
        {
            public bool Disposed;

            public void Dispose() => Disposed = true;
        }

        [Fact]
        public void AFullCacheOfDisposableValuesNeitherDisposesTheValueItReturnsNorFailsOnAMissingOne()
        {
            // Every lookup promotes, and the cache is full from its first entry on.
            Type cacheType = TypeOf("RalsaLin.Caching.ConcurrentCache`2").MakeGenericType(typeof(int), typeof(Resource));
            object cache = Activator.CreateInstance(cacheType, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null, new object[] { 1, 0, 1, 1 }, null);
            MethodInfo getOrAdd = cacheType.GetMethod("GetOrAdd", new[] { typeof(int), typeof(Func<int, Resource>) });

            var missing = (Resource)RalsaLinCssJpegMimeTests.Invoke(getOrAdd, cache, 1, new Func<int, Resource>(key => null));
            var found = (Resource)RalsaLinCssJpegMimeTests.Invoke(getOrAdd, cache, 2, new Func<int, Resource>(key => new Resource()));

            Assert.Null(missing);
            Assert.False(found.Disposed);
        }

        [Fact]
        public void ATextNumberIsReadWithTheDecimalCommaOfTheEvaluationCulture()
        {
            // A formula context of a document evaluating in French; only its culture is read here.
            object context = FormatterServices.GetUninitializedObject(TypeOf("RalsaLin.Document.CalculationEngine.DocumentExpressionContext"));
            TypeOf("RalsaLin.CalculationEngine.ExpressionContext").GetField("<EvaluationCultureInfo>k__BackingField", BindingFlags.Instance | BindingFlags.NonPublic)
                .SetValue(context, new CultureInfo("fr-FR"));
            CultureInfo culture = Thread.CurrentThread.CurrentCulture;
            try
            {
                Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;

                Assert.Equal(1.5, (double)RalsaLinCssJpegMimeTests.Invoke(Static("RalsaLin.CalculationEngine.ExpressionValueConvert", "ToDouble", 2), null, "1,5", context));
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = culture;
            }
        }

        [Fact]
        public void AnObjectTableWithAnEmptyCellSortsAndAnArrayOfDisposableObjectsEnumerates()
        {
            var table = new object[,] { { "b", 1 }, { null, 2 }, { "a", 3 } };
            RalsaLinCssJpegMimeTests.Invoke(Static("RalsaLin.Collections.SortExtensions", "Sort", 4).MakeGenericMethod(typeof(object)), null, table, 0, true, true);

            Assert.Equal(new object[] { 2, 3, 1 }, Enumerable.Range(0, 3).Select(row => table[row, 1]));

            var resources = new[] { new Resource(), new Resource() };
            var enumerable = (IEnumerable<Resource>)Activator.CreateInstance(TypeOf("RalsaLin.DisposableObjectEnumerable`1").MakeGenericType(typeof(Resource)), new object[] { resources });

            Assert.Equal(resources, enumerable.ToList());
            Assert.All(resources, resource => Assert.True(resource.Disposed));
        }

        [Fact]
        public void ArabicTextKeepsItsFirstLetterAfterALamAndItsMarkBetweenLamAndAlef()
        {
            MethodInfo convert = Static("RalsaLin.Characters.ArabicGlyphConverter", "ConvertToArabicGlyphs", 1);
            MethodInfo convertInContext = Static("RalsaLin.Characters.ArabicGlyphConverter", "ConvertToArabicGlyphs", 3);

            // "kitab" after a run ending in the lam of "al": the lam is not prepended, so the text shapes as on its own.
            Assert.Equal(RalsaLinCssJpegMimeTests.Invoke(convert, null, "\u0643\u062A\u0627\u0628"), RalsaLinCssJpegMimeTests.Invoke(convertInContext, null, "\u0643\u062A\u0627\u0628", (char?)'\u0644', null));
            // Lam, fatha, alef: the lam-alef ligature, then the fatha.
            Assert.Equal("\uFEFB\u064E", RalsaLinCssJpegMimeTests.Invoke(convert, null, "\u0644\u064E\u0627"));
        }
    }
}
