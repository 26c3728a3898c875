/*
 * Writes a document's VBA project as three package parts: the binary project produced by
 * VbaProjectWriter, a relationships part that links it to vbaData.xml, and vbaData.xml itself.
 * vbaData.xml lists one entry per macro, found by scanning each module's source text for Sub
 * declarations. Each macro name joins the project, module and sub names with dots.
 */
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using RalsaLin.Office.Document.Vba;
using RalsaLin.Office.OpenXml.Xml;

namespace RalsaLin.Office.Document.OpenXml
{
    internal static class VbaPartWriter
    {
        /// <summary>
        /// Yields capture group 1 of each line that matches after trimming. Lines are split only on
        /// Environment.NewLine and blank lines are dropped, so source with a different line ending
        /// stays in one piece and is tested as a single line.
        /// </summary>
        private static IEnumerable<string> GetLineMatches(string input, Regex regex)
        {
            string[] lines = input.Split(new[] { System.Environment.NewLine }, System.StringSplitOptions.RemoveEmptyEntries);
            for (int i = 0; i < lines.Length; i++)
            {
                string line = lines[i];
                var match = regex.Match(line.Trim());
                if (match.Success)
                {
                    yield return match.Groups[1].Value;
                }
            }
        }

        private static void WriteRelationships(XWriter writer)
        {
            // Declared as the default namespace of the Relationships root.
            writer.WriteStartElement("Relationships");
            writer.WriteAttribute("xmlns", "http://schemas.openxmlformats.org/package/2006/relationships");

            // Writes a single relationship, rId1, with a target relative to this part's folder and
            // the wordVbaData relationship type.
            OpenXmlWriterHelper.WriteRelationship(writer, "rId1", "vbaData.xml", "http://schemas.microsoft.com/office/2006/relationships/wordVbaData", false);

            writer.WriteEndElement();
        }

        private static void WriteData(XWriter writer, VbaProject vbaProject)
        {
            writer.WriteStartElement("wne:vbaSuppData");
            WriteVbaSuppDataAttributes(writer);

            writer.WriteStartElement("wne:mcds");

            // Matches only a trimmed line that starts with "Sub ", goes on with a name of word
            // characters and ends with a closing parenthesis; "Public Sub X()", "Function X()" and
            // "Sub X() ' note" are not listed.
            var regex = new Regex(@"^Sub ([\w\d]+)\(.*\)$");
            // Modules without code are skipped, and FunctionNames stays a lazy sequence that is
            // evaluated when the loop below walks it.
            var modules = from module in vbaProject.Modules where module.Code != null select new { ModuleName = module.Name, FunctionNames = GetLineMatches(module.Code, regex) };
            var moduleFunctions = modules.ToList();

            foreach (var module in moduleFunctions)
            {
                foreach (var functionName in module.FunctionNames)
                {
                    // Example: project "Project", module "Module1" and the line "  Sub Hello()"
                    // give "Project.Module1.Hello", written upper-cased as macroName and unchanged
                    // as name.
                    var name = vbaProject.Name + "." + module.ModuleName + "." + functionName;
                    writer.WriteStartElement("wne:mcd");
                    writer.WriteAttribute("wne:macroName", name.ToUpperInvariant());
                    writer.WriteAttribute("wne:name", name);
                    // These two attributes carry the same fixed values for every entry.
                    writer.WriteAttribute("wne:bEncrypt", "00");
                    writer.WriteAttribute("wne:cmg", "56");
                    writer.WriteEndElement();
                }
            }

            // Closes wne:mcds first, then wne:vbaSuppData.
            writer.WriteEndElement();
            writer.WriteEndElement();
        }

        private static void WriteVbaSuppDataAttributes(XWriter writer)
        {
            // Declares the namespace prefixes on the root element; wne is the prefix of the
            // elements and attributes WriteData writes.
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
            // Lists the prefixes that a consumer which does not know them may ignore, under Markup
            // Compatibility; each of them is declared above.
            writer.WriteAttribute("mc:Ignorable", "w14 w15 w16se w16cid w16 w16cex w16sdtdh wp14");
        }

        public static void Write(WriteContext writeContext, VbaProject vbaProject)
        {
            // The binary project part is written first, with its relationship, path and content
            // type taken from DocumentStrictPartTypes.VbaProject.
            writeContext.WritePart(DocumentStrictPartTypes.VbaProject.SourceRelationship, DocumentStrictPartTypes.VbaProject.GetCommonPath(), DocumentStrictPartTypes.VbaProject.ContentType,
                stream => VbaProjectWriter.Write(vbaProject, stream), omitXmlDeclaration: true, isDocumentMainPart: false);
            // Under package naming, a part's relationships sit in a _rels folder beside it under
            // its name plus .rels, so this part holds the relationships of vbaProject.bin in
            // /word.
            writeContext.WritePart(null, "/word/_rels/vbaProject.bin.rels", "application/vnd.openxmlformats-package.relationships+xml",
                stream =>
                {
                    using (var writer = new XWriter(stream))
                    {
                        WriteRelationships(writer);
                    }
                }, omitXmlDeclaration: true, isDocumentMainPart: true);
            // This part is the target of rId1 above, and like the other two it is written without
            // an XML declaration.
            writeContext.WritePart(null, "/word/vbaData.xml", "application/vnd.ms-word.vbaData+xml",
                stream =>
                {
                    using (var writer = new XWriter(stream))
                    {
                        WriteData(writer, vbaProject);
                    }
                }, omitXmlDeclaration: true, isDocumentMainPart: true);
        }
    }
}
