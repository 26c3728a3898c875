// Stand-in for the converter of binary Word 97-2003 documents (.doc) to WordprocessingML that
// DocLoadOptions calls. That converter is a whole engine of its own (the file-format mapping of
// 026's External.Office is only a fragment of it) and is not rebuilt here: a DOC file is recognised
// by its compound-file signature and refused with a clear message; anything else is not a DOC file.
using System;
using System.IO;

namespace External.Office.WordprocessingMLMapping
{
    public static class Converter
    {
        private static readonly byte[] CompoundFileSignature = { 0xD0, 0xCF, 0x11, 0xE0, 0xA1, 0xB1, 0x1A, 0xE1 };

        /// <summary>Would write the DOCX package of the DOC document; always refuses.</summary>
        public static void Convert(Stream docStream, Stream docxStream)
        {
            if (docStream == null)
                throw new ArgumentNullException("docStream");
            if (docxStream == null)
                throw new ArgumentNullException("docxStream");

            byte[] head = new byte[CompoundFileSignature.Length];
            int read = docStream.Read(head, 0, head.Length);
            for (int i = 0; i < head.Length; i++)
                if (read != head.Length || head[i] != CompoundFileSignature[i])
                    throw new InvalidDataException("The stream is not a Word 97-2003 (.doc) document.");

            throw new NotSupportedException("Loading Word 97-2003 (.doc) documents is not available; save the document as .docx or .rtf first.");
        }
    }
}
