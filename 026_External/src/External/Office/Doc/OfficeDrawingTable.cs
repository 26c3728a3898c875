using System.Collections.Generic;
using External.Office.StructuredStorage.Reader;

namespace External.Office.Doc
{
    /// <summary>
    /// Represents a OfficeDrawingTable.
    /// </summary>
    /// <remarks>Word 97-2000 (9.0) Final product: The protected view will breif describe the binary file format, 
    /// for complete information on file formats, look in Microsoft Office Word binary file format specifications in the microsoft site.
    /// </remarks>

    internal class OfficeDrawingTable : Dictionary<int, FileShapeAddress>
    {
        /// <summary>
        /// Specifies PlcfSpaMom or the PlcfSpaHdr.
        /// </summary>
        public enum OfficeDrawingTableType
        {
            PlcfSpaMom,
            PlcfSpaHdr
        }

        public OfficeDrawingTable(WordDocument doc, OfficeDrawingTableType type)
        {
            uint spaOffset;
            uint spaLength;
            if (type == OfficeDrawingTableType.PlcfSpaMom)
            {
                spaOffset = doc.FIB.fibRgFcLcb97.fcPlcspaMom;
                spaLength = doc.FIB.fibRgFcLcb97.lcbPlcspaMom;
            }
            else
            {
                spaOffset = doc.FIB.fibRgFcLcb97.fcPlcspaHdr;
                spaLength = doc.FIB.fibRgFcLcb97.lcbPlcspaHdr;
            }

            if (spaLength < 12) return;

            byte[] spaData = doc.TableStream.ReadBytes(spaOffset, (int)spaLength);

            using (VirtualStream s = new VirtualStream(spaData))
            {
				int elementCount = (int)( ( spaLength - 4 ) / ( 4 + 26 ) );
                int[] cp = new int[elementCount+1];
                for (int i = 0; i <= elementCount; i++)
                {
                    cp[i] = StructConverter.ToInt32(s);
                }

                for (int i = 0; i < elementCount; i++)
                {
                    FileShapeAddress fspa = new FileShapeAddress();
                    fspa.spid = StructConverter.ToInt32(s);
                    fspa.xaLeft = StructConverter.ToInt32(s);
                    fspa.yaTop = StructConverter.ToInt32(s);
                    fspa.xaRight = StructConverter.ToInt32(s);
                    fspa.yaBottom = StructConverter.ToInt32(s);
                    fspa.grfBitFields = StructConverter.ToInt16(s);
                    fspa.cTxbx = StructConverter.ToInt32(s);

                    this.Add(cp[i], fspa);
                    //store in tempData for sort.
                    if (type == OfficeDrawingTableType.PlcfSpaHdr)
                        doc.TempData.Add(cp[i], fspa.spid);
                }
            }
        }
    }
}
