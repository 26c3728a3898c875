using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;
using System.Xml.Linq;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The document library (part 027, the copy that is built; 026's copy is out of the build): the merge
    /// context that reads the cells of a DOCX table row, and the grid that the DOCX writer gives a table.
    /// </summary>
    public class RalsaLinDocxTableMergeTests
    {
        private static readonly Assembly RalsaLin = typeof(RalsaLin.Document.Layout).Assembly;

        private static Type TypeOf(string name) => RalsaLin.GetType(name, true);

        private static object MergeState(string vMerge, int gridSpan)
        {
            Type merge = TypeOf("RalsaLin.Document.OpenXml.Merge");
            return Activator.CreateInstance(TypeOf("RalsaLin.Document.OpenXml.MergeState"),
                Enum.Parse(merge, vMerge), Enum.Parse(merge, "None"), gridSpan);
        }

        [Fact]
        public void ACellAfterOneOfGridSpanZeroStartsItsVerticalMergeInTheNextGridColumn()
        {
            Type contextType = TypeOf("RalsaLin.Document.OpenXml.TableReadMergeContext");
            object context = Activator.CreateInstance(contextType, true);
            MethodInfo isContinuing = contextType.GetMethod("IsContinuingMerge");
            MethodInfo nextCell = contextType.GetMethod("NextCell");
            // The reader hands a function giving the cell being read; a restart only records it.
            Type cellType = TypeOf("RalsaLin.Document.Tables.TableCell");
            Delegate cell = Expression.Lambda(typeof(Func<>).MakeGenericType(cellType), Expression.Constant(null, cellType)).Compile();

            // <w:tc><w:tcPr><w:gridSpan w:val="0"/></w:tcPr>...</w:tc><w:tc><w:tcPr><w:vMerge w:val="restart"/></w:tcPr>...</w:tc>
            foreach (object state in new[] { MergeState("None", 0), MergeState("Restart", 1) })
            {
                RalsaLinCssJpegMimeTests.Invoke(isContinuing, context, state, null, cell);
                RalsaLinCssJpegMimeTests.Invoke(nextCell, context, state);
            }

            var starts = (IDictionary)contextType.GetField("vMergeStarts", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(context);
            Assert.Equal(new[] { 1 }, starts.Keys.Cast<int>().ToArray());
        }

        [Fact]
        public void ATrackedChangeOfTheColumnGridIsWrittenInsideTheGrid()
        {
            Type writerType = TypeOf("RalsaLin.OpenXml.Xml.XWriter");
            var stream = new MemoryStream();
            object writer = Activator.CreateInstance(writerType, stream);
            writerType.GetMethod("WriteStartElement", new[] { typeof(string) }).Invoke(writer, new object[] { "w:tbl" });
            writerType.GetMethod("WriteNamespace").Invoke(writer, new object[] { "w", W.NamespaceName });
            var revision = new RalsaLin.Document.Tracking.TableColumnCollectionRevision();
            revision.Columns.Add(new RalsaLin.Document.Tables.TableColumn(40));
            RalsaLinCssJpegMimeTests.Invoke(TypeOf("RalsaLin.Document.OpenXml.OpenXmlWriterHelper").GetMethod("WriteTableGrid"), null,
                writer, new RalsaLin.Document.Tables.TableColumnCollection(new RalsaLin.Document.Tables.TableColumn(50)), revision);
            ((IDisposable)writer).Dispose();

            // <w:tblGrid><w:gridCol w:w="1000"/><w:tblGridChange w:id="..."><w:tblGrid><w:gridCol w:w="800"/></w:tblGrid></w:tblGridChange></w:tblGrid>
            XElement table = XDocument.Load(new MemoryStream(stream.ToArray())).Root;
            Assert.Equal(new[] { W + "tblGrid" }, table.Elements().Select(e => e.Name).ToArray());
            Assert.Equal(new[] { W + "gridCol", W + "tblGridChange" }, table.Element(W + "tblGrid").Elements().Select(e => e.Name).ToArray());
            Assert.Equal("800", table.Descendants(W + "tblGridChange").Single().Descendants(W + "gridCol").Single().Attribute(W + "w").Value);
        }

        private static readonly XNamespace W = "http://schemas.openxmlformats.org/wordprocessingml/2006/main";
    }
}
