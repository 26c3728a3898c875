using System.Collections.Generic;
using External.Office.StructuredStorage.Reader;

namespace External.Office.Doc
{
    /// <summary>
    /// Represents a ListFormatOverrideTable.
	/// Specifies the list structure of the corresponding list.
    /// </summary>
    /// <remarks>Word 97-2000 (9.0) Final product: The protected view will breif describe the binary file format, 
    /// for complete information on file formats, look in Microsoft Office Word binary file format specifications in the microsoft site.
    ///MSDN Reference: http://msdn.microsoft.com/en-us/library/dd951776(v=office.12).aspx [MS-DOC][2.9.126], http://msdn.microsoft.com/en-us/library/dd908060(v=office.12).aspx[MS-DOC][2.9.127], http://msdn.microsoft.com/en-us/library/dd947203(v=office.12).aspx[MS-DOC][2.9.128], http://msdn.microsoft.com/en-us/library/dd905655(v=office.12).aspx [MS-DOC][2.9.129]
    /// </remarks>
    internal class ListFormatOverrideTable : List<ListFormatOverride>
    {
        public ListFormatOverrideTable(FileInformationBlock fib, VirtualStream tableStream)
        {
            uint lfoOffset = fib.fibRgFcLcb97.fcPlfLfo;
            uint lfoLength = fib.fibRgFcLcb97.lcbPlfLfo;
            if (lfoLength > 0)
            {
                byte[] lfoData = tableStream.ReadBytes(lfoOffset, (int)lfoLength);

                using (VirtualStream s = new VirtualStream(lfoData))
                {
                    int first = StructConverter.ToInt32(s);
                    for (int i = 0; i < first && s.Position < s.Length; i++)
                    {
                        ListFormatOverrideStructure lfo = StructConverter.ToStructure<ListFormatOverrideStructure>(s);
                        this.Add(new ListFormatOverride(lfo));
                    }
                }
            }
        }
    }
}
