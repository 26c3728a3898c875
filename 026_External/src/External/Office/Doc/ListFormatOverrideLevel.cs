using System;

namespace External.Office.Doc
{
  /// <summary>
  /// Well-known structure in the MS-DOC format documentation.
  /// </summary>
  internal class ListFormatOverrideLevel : ByteStructure
  {
    /// <summary>
    /// Static constructor
    /// </summary>
    static ListFormatOverrideLevel()
    {
      // * Initialize StructureBase

      // byte[0]    : An unsigned integer that specifies the 0-based list-level identifier of the list level that this entry overrides.
      SetInteger(0, 1, false);

      // byte[1]    : A Boolean that, if different than 0, indicates that the list level identified by the ilvl field starts at a value specified by the iStartAt field rather than at the value specified in the StartAt member of the ListLevel entry for that list.
      //              1 lsfStartAtVal                   A nonzero value that specifies that the ilvl entry SHOULD start at iStartAt. MUST be nonzero if the following flag(0 lsfNoRestart) is 0xFF.
      SetInteger(1, 1, false);

      //byte[2]    : A Boolean that, if different than 0, indicates that this is a new level with a value of 1 in the ilvl field. This SHOULD be 0 if the iStartAt field is nonzero and other than the default StartAt from the referenced ListLevel.
      //             0x00 lsfNoRestart                 A cleared flag that specifies that the content in ilvl SHOULD restart, at the level represented by the iStartAt field. In the case of this flag, the iStartAt field MUST be set to a nonzero value.
      //             0xFF lsfRestartLevel := LSF != 0  A nonzero value that specifies that the ilvl field SHOULD be 0. The reader interprets this as a start level, 
      //                                               even if the iStartAt field is 0 or other than the StartAt value for the respective list level ilvl in the referenced list. 
      SetInteger(2, 1, false);

      // byte[3]    : A 1-byte bit field of type BFLFO, that specifies whether the handling and interpretation of fFormatting is different for the corresponding ListLevel entry.
      SetInteger(3);

      // byte[4]    : An unsigned integer that specifies the value at which the list SHOULD start rather than using the value specified in the StartAt member of the ListLevel entry for that list.
      SetInteger(4, 4, false);

      // byte[8]    : An unsigned integer that SHOULD be ignored. This value does not indicate numbering and the numbering format for the list level specified in ilvl.
      SetInteger(8, 1, false);

      // byte[9]    : A 1-byte BFLFO that specifies whether fVotObj, fJcLient or both are identifed with the ListLvel structure.
      SetInteger(9);
      // LVOTOBJ The state of this bit indicates whether the formatting in the LVL record, 
      //         pertaining to the size of the toggle object (indent), is to be used instead of the host's (text).
      // LVLJCLIENT The state of this bit indicates whether the formatting in the LVL record, 
      //            pertaining to the placement of the toggle object(left, center, right, use the same LVL record property value as the host (text)) 
      //            is to be used instead of the host's (text).
      // byte[10]   : Reserved SHOULD be ignored.
      // byte[11]   : Reserved SHOULD be ignored.

      // * Initialization of StructureBase done.
    }
  }
}
