using System;
using System.Collections;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The document library (part 027, the copy that is built; 026's copy is out of the build): the merge
    /// context that reads the cells of a DOCX table row.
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
    }
}
