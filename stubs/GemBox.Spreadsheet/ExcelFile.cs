// Stand-in for GemBox.Spreadsheet (not served): the workbook, its sheets and the licence mode call,
// with only the members that 015 (Torlavo.ExportExcelCalc) calls. Files are read and written as
// .xlsx (Office Open XML) through EPPlus 4.5.3.3, whatever their extension, once a key is accepted:
// the stand-in can verify no key, so loading or saving fails with the licence error.
using System;
using System.Collections.Generic;
using System.IO;
using OfficeOpenXml;

namespace GemBox.Spreadsheet
{
    /// <summary>The library's licence mode: this stand-in can verify no serial key, so it refuses every key.</summary>
    public static class SpreadsheetInfo
    {
        private static string refusal = "License not set: call SpreadsheetInfo.SetLicense before loading or saving a workbook.";

        public static void SetLicense(string licenseKey)
        {
            refusal = "The serial key \"" + licenseKey + "\" is not valid: no key can be verified, so no workbook is loaded or saved.";
        }

        internal static void ValidateLicense()
        {
            throw new SpreadsheetException(refusal);
        }
    }

    /// <summary>The library's error, here its licence refusal.</summary>
    public class SpreadsheetException : Exception
    {
        public SpreadsheetException(string message) : base(message) { }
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
            SpreadsheetInfo.ValidateLicense();
            using (var stream = new MemoryStream(File.ReadAllBytes(path)))
                return new ExcelFile(new ExcelPackage(stream));
        }

        public void Save(string path)
        {
            SpreadsheetInfo.ValidateLicense();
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
