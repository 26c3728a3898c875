// Stand-in for GemBox.Spreadsheet (not served): the workbook, its sheets and the licence mode call,
// with only the members that 015 (Torlavo.ExportExcelCalc) calls. Files are read and written as
// .xlsx (Office Open XML) through EPPlus 4.5.3.3, whatever their extension.
using System.Collections.Generic;
using System.IO;
using OfficeOpenXml;

namespace GemBox.Spreadsheet
{
    /// <summary>The library's licence mode: this stand-in has no limited mode, so the key given is only kept.</summary>
    public static class SpreadsheetInfo
    {
        internal static string LicenseKey;

        public static void SetLicense(string licenseKey)
        {
            LicenseKey = licenseKey;
        }
    }

    public class ExcelFile
    {
        internal readonly ExcelPackage Package;
        private readonly ExcelWorksheetCollection _worksheets;

        public ExcelFile() : this(new ExcelPackage()) { }

        private ExcelFile(ExcelPackage package)
        {
            Package = package;
            _worksheets = new ExcelWorksheetCollection(this);
            foreach (var sheet in package.Workbook.Worksheets)
                _worksheets.Items.Add(new ExcelWorksheet(sheet));
        }

        public ExcelWorksheetCollection Worksheets => _worksheets;

        /// <summary>Reads the whole file into memory, so the file is not kept open.</summary>
        public static ExcelFile Load(string path)
        {
            using (var stream = new MemoryStream(File.ReadAllBytes(path)))
                return new ExcelFile(new ExcelPackage(stream));
        }

        public void Save(string path)
        {
            File.WriteAllBytes(path, Package.GetAsByteArray());
        }
    }

    public class ExcelWorksheetCollection
    {
        private readonly ExcelFile _file;
        internal readonly List<ExcelWorksheet> Items = new List<ExcelWorksheet>();

        internal ExcelWorksheetCollection(ExcelFile file) { _file = file; }

        public int Count => Items.Count;

        public ExcelWorksheet this[int index] => Items[index];

        public ExcelWorksheet Add(string name)
        {
            var sheet = new ExcelWorksheet(_file.Package.Workbook.Worksheets.Add(name));
            Items.Add(sheet);
            return sheet;
        }
    }
}
