// Example: converts the RTF file given on the command line (else exemple.rtf beside the program) to
// the PDF file given next (else the same name with .pdf), with part 020's RtfPdfConverter.
using System;
using System.IO;
using RalsaLin.PDF.TextEngine;

internal static class Program
{
    private static int Main(string[] args)
    {
        string rtf = args.Length > 0 ? args[0] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "exemple.rtf");
        string pdf = args.Length > 1 ? args[1] : Path.ChangeExtension(rtf, ".pdf");
        if (!new RtfPdfConverter().RtfToPdf(rtf, pdf)) { Console.WriteLine("not converted: " + rtf); return 1; }
        Console.WriteLine(pdf + ": " + new FileInfo(pdf).Length + " bytes");
        return 0;
    }
}
