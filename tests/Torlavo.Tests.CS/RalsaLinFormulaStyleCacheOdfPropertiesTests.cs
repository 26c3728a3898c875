using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Threading;
using System.Xml;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The document library (part 027, the copy that is built of 017's files): a table
    /// formula's MOD, the shared frozen collections of the style cache, and the custom properties written to
    /// an OpenDocument file on a French machine.
    /// </summary>
    public class RalsaLinFormulaStyleCacheOdfPropertiesTests
    {
        private static readonly Assembly RalsaLin = typeof(RalsaLin.Document.Layout).Assembly;

        private static Type TypeOf(string name) => RalsaLin.GetType(name, true);

        private static object Call(Type type, string method, params object[] args)
        {
            try
            {
                return type.GetMethod(method, BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic).Invoke(null, args);
            }
            catch (TargetInvocationException e)
            {
                throw e.InnerException;
            }
        }

        /// <summary>Evaluates MOD(a; b) of a table formula through the library's function.</summary>
        private static double Mod(double a, double b)
        {
            Type expression = TypeOf("RalsaLin.CalculationEngine.Expressions.Expression");
            Type literal = TypeOf("RalsaLin.CalculationEngine.Expressions.LiteralExpression");
            var parameters = (IList)Activator.CreateInstance(typeof(List<>).MakeGenericType(expression));
            parameters.Add(Activator.CreateInstance(literal, a));
            parameters.Add(Activator.CreateInstance(literal, b));
            return Convert.ToDouble(Call(TypeOf("RalsaLin.Document.CalculationEngine.Functions.MathFunctions"), "Mod", parameters, null));
        }

        [Fact]
        public void ModOfOperandsOfOppositeSignsFollowsTheDivisorsSign()
        {
            Assert.Equal(2, Mod(-7, 3));
            Assert.Equal(-2, Mod(7, -3));
            Assert.Equal(-1, Mod(-7, -3));
            Assert.Equal(1, Mod(7, 3));
        }

        [Fact]
        public void TheSharedFrozenEmptyCollectionIsNotChangedByAWrite()
        {
            Type collection = TypeOf("RalsaLin.Caching.ValueTypeCollection`1").MakeGenericType(typeof(int));
            var empty = (IList<int>)collection.GetField("EmptyFrozen").GetValue(null);

            Assert.Throws<InvalidOperationException>(() => empty.Add(5));
            Assert.Empty(empty);
        }

        [Fact]
        public void CustomPropertiesAreWrittenInTheFormOfTheirTypeOnAFrenchMachine()
        {
            CultureInfo culture = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = new CultureInfo("fr-FR");
            try
            {
                var text = new StringWriter();
                var xml = new XmlTextWriter(text);
                object writer = Activator.CreateInstance(TypeOf("RalsaLin.Document.OpenDocument.OdtXmlTextWriter"), xml);
                xml.WriteStartElement("office:meta");
                Type meta = TypeOf("RalsaLin.Document.OpenDocument.Processing.MetaContentWriter");
                Call(meta, "WriteUserDefined", writer, "Surface", 81.5);
                Call(meta, "WriteUserDefined", writer, "Visite", new DateTime(2024, 3, 5, 14, 30, 0));
                Call(meta, "WriteUserDefined", writer, "Amiante", true);
                xml.WriteEndElement();
                xml.Flush();

                string written = text.ToString();
                Assert.Contains("meta:value-type=\"float\">81.5<", written);
                Assert.Contains("meta:value-type=\"date\">2024-03-05T14:30:00<", written);
                Assert.Contains("meta:value-type=\"boolean\">true<", written);
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = culture;
            }
        }
    }
}
