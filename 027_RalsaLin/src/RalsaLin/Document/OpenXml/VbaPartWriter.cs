/*
 * Adds a VBA project to a Word package as three parts: the binary project, a relationships part
 * for that binary, and vbaData.xml listing its macros. Write emits them in that order; the
 * relationships part links the binary to vbaData.xml under id rId1, and the macro list comes from
 * scanning each module's source text line by line for Sub declarations.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using RalsaLin.Document.Vba;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.OpenXml;

internal static class VbaPartWriter
{
    /// <summary>
    /// Splits on Environment.NewLine, drops empty lines and trims each line before matching, then
    /// yields capture group 1 of each match; for example "  Sub Foo()  " becomes "Sub Foo()" and
    /// yields "Foo". Lines are only matched when the result is enumerated.
    /// </summary>
    private static IEnumerable<string> GetLineMatches(string input, Regex regex)
    {
        var lines = input.Split(new[] { Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries);
        foreach (var line in lines)
        {
            var match = regex.Match(line.Trim());
            if (match.Success)
                yield return match.Groups[1].Value;
        }
    }

    /// <summary>
    /// Writes a relationships root holding one relationship, rId1, that targets vbaData.xml with
    /// the wordVbaData relationship type.
    /// </summary>
    private static void WriteRelationships(XWriter writer)
    {
        writer.WriteStartElement("Relationships");
        writer.WriteAttribute("xmlns", "http://schemas.openxmlformats.org/package/2006/relationships");
        OpenXmlWriterHelper.WriteRelationship(writer, "rId1", "vbaData.xml",
            "http://schemas.microsoft.com/office/2006/relationships/wordVbaData", false);
        writer.WriteEndElement();
    }

    private static void WriteData(XWriter writer, VbaProject vbaProject)
    {
        // These macro details are not available in the binary, thefore they are extracted from the VBA code.
        writer.WriteStartElement("wne:vbaSuppData");
        // The namespace declarations must come right after the start element, before any child
        // element is opened.
        WriteVbaSuppDataAttributes(writer);
        writer.WriteStartElement("wne:mcds");

        // Only a trimmed line that starts with "Sub ", then a word name and "(", and ends in ")"
        // counts, so lines such as "Private Sub Foo()" or Function declarations are not listed.
        var regex = new Regex(@"^Sub ([\w\d]+)\(.*\)$");
        // Modules with null code are skipped; ToList builds the module list at once, but each
        // FunctionNames sequence still scans its code only when the inner loop enumerates it.
        foreach (var moduleInfo in vbaProject.Modules
            .Where(x => x.Code is not null)
            .Select(x => new { ModuleName = x.Name, FunctionNames = GetLineMatches(x.Code, regex) })
            .ToList())
        {
            foreach (var functionName in moduleInfo.FunctionNames)
            {
                // The name joins project, module and sub with dots; project "Proj", module
                // "Module1" and sub "Test" give name "Proj.Module1.Test" and macroName
                // "PROJ.MODULE1.TEST".
                var name = vbaProject.Name + "." + moduleInfo.ModuleName + "." + functionName;
                writer.WriteStartElement("wne:mcd");
                writer.WriteAttribute("wne:macroName", name.ToUpperInvariant());
                writer.WriteAttribute("wne:name", name);
                writer.WriteAttribute("wne:bEncrypt", "00");
                writer.WriteAttribute("wne:cmg", "56");
                writer.WriteEndElement();
            }
        }

        // Closes wne:mcds, then wne:vbaSuppData, in reverse order of opening.
        writer.WriteEndElement();
        writer.WriteEndElement();
    }

    /// <summary>
    /// Declares every prefix on the root element; mc:Ignorable names the prefixes a
    /// markup-compatibility reader may ignore if it does not understand them.
    /// </summary>
    private static void WriteVbaSuppDataAttributes(XWriter writer)
    {
        writer.WriteAttribute("xmlns:wpc", "http://schemas.microsoft.com/office/word/2010/wordprocessingCanvas");
        writer.WriteAttribute("xmlns:cx", "http://schemas.microsoft.com/office/drawing/2014/chartex");
        writer.WriteAttribute("xmlns:cx1", "http://schemas.microsoft.com/office/drawing/2015/9/8/chartex");
        writer.WriteAttribute("xmlns:cx2", "http://schemas.microsoft.com/office/drawing/2015/10/21/chartex");
        writer.WriteAttribute("xmlns:cx3", "http://schemas.microsoft.com/office/drawing/2016/5/9/chartex");
        writer.WriteAttribute("xmlns:cx4", "http://schemas.microsoft.com/office/drawing/2016/5/10/chartex");
        writer.WriteAttribute("xmlns:cx5", "http://schemas.microsoft.com/office/drawing/2016/5/11/chartex");
        writer.WriteAttribute("xmlns:cx6", "http://schemas.microsoft.com/office/drawing/2016/5/12/chartex");
        writer.WriteAttribute("xmlns:cx7", "http://schemas.microsoft.com/office/drawing/2016/5/13/chartex");
        writer.WriteAttribute("xmlns:cx8", "http://schemas.microsoft.com/office/drawing/2016/5/14/chartex");
        writer.WriteAttribute("xmlns:mc", "http://schemas.openxmlformats.org/markup-compatibility/2006");
        writer.WriteAttribute("xmlns:aink", "http://schemas.microsoft.com/office/drawing/2016/ink");
        writer.WriteAttribute("xmlns:am3d", "http://schemas.microsoft.com/office/drawing/2017/model3d");
        writer.WriteAttribute("xmlns:o", "urn:schemas-microsoft-com:office:office");
        writer.WriteAttribute("xmlns:oel", "http://schemas.microsoft.com/office/2019/extlst");
        writer.WriteAttribute("xmlns:r", "http://schemas.openxmlformats.org/officeDocument/2006/relationships");
        writer.WriteAttribute("xmlns:m", "http://schemas.openxmlformats.org/officeDocument/2006/math");
        writer.WriteAttribute("xmlns:v", "urn:schemas-microsoft-com:vml");
        writer.WriteAttribute("xmlns:wp14", "http://schemas.microsoft.com/office/word/2010/wordprocessingDrawing");
        writer.WriteAttribute("xmlns:wp", "http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing");
        writer.WriteAttribute("xmlns:w10", "urn:schemas-microsoft-com:office:word");
        writer.WriteAttribute("xmlns:w", "http://schemas.openxmlformats.org/wordprocessingml/2006/main");
        writer.WriteAttribute("xmlns:w14", "http://schemas.microsoft.com/office/word/2010/wordml");
        writer.WriteAttribute("xmlns:w15", "http://schemas.microsoft.com/office/word/2012/wordml");
        writer.WriteAttribute("xmlns:w16cex", "http://schemas.microsoft.com/office/word/2018/wordml/cex");
        writer.WriteAttribute("xmlns:w16cid", "http://schemas.microsoft.com/office/word/2016/wordml/cid");
        writer.WriteAttribute("xmlns:w16", "http://schemas.microsoft.com/office/word/2018/wordml");
        writer.WriteAttribute("xmlns:w16sdtdh", "http://schemas.microsoft.com/office/word/2020/wordml/sdtdatahash");
        writer.WriteAttribute("xmlns:w16se", "http://schemas.microsoft.com/office/word/2015/wordml/symex");
        writer.WriteAttribute("xmlns:wpg", "http://schemas.microsoft.com/office/word/2010/wordprocessingGroup");
        writer.WriteAttribute("xmlns:wpi", "http://schemas.microsoft.com/office/word/2010/wordprocessingInk");
        writer.WriteAttribute("xmlns:wne", "http://schemas.microsoft.com/office/word/2006/wordml");
        writer.WriteAttribute("xmlns:wps", "http://schemas.microsoft.com/office/word/2010/wordprocessingShape");
        writer.WriteAttribute("mc:Ignorable", "w14 w15 w16se w16cid w16 w16cex w16sdtdh wp14");
    }

    public static void Write(WriteContext writeContext, VbaProject vbaProject)
    {
        writeContext.WritePart(DocumentStrictPartTypes.VbaProject.SourceRelationship,
            DocumentStrictPartTypes.VbaProject.GetCommonPath(), DocumentStrictPartTypes.VbaProject.ContentType,
            stream => VbaProjectWriter.Write(vbaProject, stream), true, false);

        // The relationships part has no source relationship of its own; its path puts it in
        // word/_rels under the binary's file name, the package convention for the relationships of
        // vbaProject.bin, which is how vbaData.xml is reached.
        writeContext.WritePart(null, "/word/_rels/vbaProject.bin.rels", "application/vnd.openxmlformats-package.relationships+xml",
            stream =>
            {
                using var writer = new XWriter(stream);
                WriteRelationships(writer);
            }, true, true);

        // vbaData.xml also gets null as source relationship, since it is reached only through rId1
        // in the relationships part written just before.
        writeContext.WritePart(null, "/word/vbaData.xml", "application/vnd.ms-word.vbaData+xml", stream =>
        {
            using var writer = new XWriter(stream);
            WriteData(writer, vbaProject);
        }, true, true);
    }
}
