using External.Office.StructuredStorage.Reader;

namespace External.Office.Doc
{
  /// <summary>
  /// 6 Total Size.
  /// </summary>
  /// <remarks>
  /// This structure represents the information about the page and column breaks in the main text document contents.
  /// </remarks>
  internal class BreakDescriptor : ByteStructure
  {
    /// <summary>
    /// Static constructor
    /// </summary>
    static BreakDescriptor()
    {
      //byte[0]   : msgbAll                  :  0x00000000
      //                                        At least one break character type will get a line break from this function.
      //                                        Normal page breaks will break to the next page.Normal column breaks will break to the next column.

      //                                        Page breaks inside sections with footnote columns or endnote columns will return msbsblNewPage.

      //                                        Column breaks in sections with footnote/endnote columns will return msbsblNewColumn.

      //byte[0]   : msgbHard                 : 0x00000001
      //                                       Calculates a line that will include at least one hard page break or a hard column break.
      //                                       Normal page breaks will break to the next page.
      //                                       Normal column breaks will break to the next column.
      //                                       Page breaks inside sections with footnote columns or endnote columns will return msbsblNewPage.
      //                                       Column breaks in sections with footnote/endnote columns will return msbsblNewColumn.

      //byte[0]   : msgbAny                   : 0x00000002
      //                                        Calculates a line that will include at least one of the following: hard page break, column break, 
      //                                        section break, or wrap object.
      //                                        Normal page breaks will break to the next page.
      //                                        Normal column breaks will break to the next column.

      //                                        Page breaks inside sections with footnote columns or endnote columns will return msbsblNewPage.

      //                                        Column breaks in sections with footnote/endnote columns will return msbsblNewColumn.

      //byte[0]   : msbsblWrap                :  0xFF
      //                                         End of line due to line wrap.  

      //byte[0]   : msbsblPage                :  0x08
      //                                         Break page.   

      //byte[0]   : msbsblColumn              :  0x0E
      //                                         Break column. 

      //byte[0]   : msbsblLongColumn          :  0x0D
      //                                         Break column where ch was 0x0D.  



      //byte[1]   : mslInvalid                : 0x00
      //byte[1]   : mslText                   : 0x01
      //byte[1]   : mslChart                  : 0x02
      //byte[1]   : mslDrawing                : 0x03
      //byte[1]   : mslRuler                  : 0x04
      //byte[1]   : mslObject                 : 0x05
      //byte[1]   : mslPicture                : 0x06
      //byte[1]   : mslZoomedObject           : 0x07
      //byte[1]   : mslZoomedChart            : 0x07 
      //byte[1]   : mslZoomedDrawing          : 0x08
      //byte[1]   : mslZoomedPicture          : 0x09

      //byte[1]   : mslZoomedText             : 0x0A
      //                                        text that fits on one line, but is drawn scaled
      //                                        to 50% or 75% or 83% size 



      //byte[1]   : mslLastZoomed             : 0x0B
      //                                        mark of last zoomed line type
      //                                        should use the zoom ring to determine which it is in the future


      //byte[1]   : mslListLabel              : 0x0C
      //                                        automatic list number

      //byte[1]   : mslMisc                   : 0x0D
      //                                        because we want to support form fields somewhere

      //byte[1]   : mslScalingRuler          :  0x0E

      //byte[1]   : mslTwoOnOne              :  0x0F
      //                                        support for vertical two on one

      //byte[1]   : mslForceLvl              : ( = mslTwoOnOne | mslDrawing)
    }

  }
}
