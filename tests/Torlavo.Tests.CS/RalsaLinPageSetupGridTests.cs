using System;
using System.Reflection;
using RalsaLin.Document;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The document library (part 027): the copy of a page setup keeps its document grid. DOCX reading and
    /// writing, rendering and style import are not tested here: they work on elements, which all need a
    /// DocumentModel, and a DocumentModel is refused at the licence check without a key.
    /// </summary>
    public class RalsaLinPageSetupGridTests
    {
        private static readonly Assembly RalsaLin = typeof(RalsaLin.Document.Layout).Assembly;

        private static Type TypeOf(string name) => RalsaLin.GetType(name, true);

        [Fact]
        public void AClonedPageSetupKeepsItsDocumentGrid()
        {
            PropertyInfo gridProperty = typeof(PageSetup).GetProperty("DocumentGrid", BindingFlags.Instance | BindingFlags.NonPublic);
            object grid = Activator.CreateInstance(TypeOf("RalsaLin.Document.DocumentGrid"));
            grid.GetType().GetProperty("LinePitch").SetValue(grid, (double?)360);
            grid.GetType().GetProperty("Type").SetValue(grid, Enum.Parse(TypeOf("RalsaLin.Document.DocumentGridType"), "Lines"));
            var pageSetup = new PageSetup();
            gridProperty.SetValue(pageSetup, grid);

            object cloneGrid = gridProperty.GetValue(pageSetup.Clone());

            Assert.NotNull(cloneGrid);
            Assert.Equal((double?)360, cloneGrid.GetType().GetProperty("LinePitch").GetValue(cloneGrid));
            Assert.Equal("Lines", cloneGrid.GetType().GetProperty("Type").GetValue(cloneGrid).ToString());
        }
    }
}
