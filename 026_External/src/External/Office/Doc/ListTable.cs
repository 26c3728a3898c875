using System;
using System.Collections.Generic;
using External.Office.Common;
using External.Office.Common.Translator;
using External.Office.StructuredStorage.Reader;
using External.Office.WordprocessingMLMapping;

namespace External.Office.Doc
{
    /// <summary>
    /// Represents a ListTable.
    /// The ListTable is a collection of List (section 2.9.124) structures.
    /// There is one List structure for each list in the document.
    /// </summary>
    /// <remarks>Word 2003 (11.0) Final product: The protected view will breif describe the binary file format, 
    /// for complete information on file formats, look in Microsoft Office Word binary file format specifications in the microsoft site.
    /// MSDN Reference: http://msdn.microsoft.com/en-us/library/dd950711(v=office.12).aspx [MS-DOC][2.9.147]
    /// </remarks>
    internal class ListTable : List<ListData>, IVisitable
    {
        //fils the collection with within the stuctures
        public ListTable(FileInformationBlock fib, VirtualStream tableStream)
        {
            if (fib.fibRgLw97.cbMac <= 0x0000D9) //Fib base prior to Word97
                return;
            uint lstOffset = fib.fibRgFcLcb97.fcPlcfLst;
            uint lstLength = fib.fibRgFcLcb97.lcbPlcfLst;

            if (lstLength > 0)
            {
                byte[] lstData = tableStream.ReadBytes(lstOffset, (int)lstLength);

                using (VirtualStream s = new VirtualStream(lstData))
                {
                    int cLst = StructConverter.ToInt16(s);

                    for (int i = 0; i < cLst && s.Position < s.Length; i++)
                    {
                        ListData lst = new ListData(s);
                        this.Add(lst);
                    }
                    for (int i = 0; i < this.Count; i++)
                    {
                        this[i].Grpprl = s.ReadBytes(this[i].cb);
                    }
                }
            }
        }

        public void Convert<T>(T mapping)
        {
            NumberingMapping officeMapping = mapping as NumberingMapping;
            if (officeMapping != null)
            {
                officeMapping.Apply(this);
            }
        }
    }
}
