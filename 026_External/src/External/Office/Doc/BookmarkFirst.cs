namespace External.Office.Doc
{
  /// <summary>
  /// Each entry is four bytes: a 2-byte signed count at offset 0, then a 2-byte unsigned value at
  /// offset 2. The first entry's count is the document-wide bookmark total, and readers should
  /// ignore it.
  /// </summary>
  internal class BookmarkFirst : ByteStructure
  {
    /// <summary>
    /// Static constructor
    /// </summary>
    static BookmarkFirst()
    {
      //byte[0]: A signed integer specifying the number of word-processing bookmarks in the document that start in or before the nth text character in the main text document. 
      //The first BookmarkFirst entry, which has no corresponding PlfBkf entry, specifies the total number of word-processing bookmarks in the document. This value SHOULD be ignored by the recipient.
      SetSigned(0, 2, false);

      //byte[2]: An undefined unsigned integer. This value SHOULD be ignored by the recipient. If the value of the entry is zero, the value of this field for this entry SHOULD set to the value of irdFirstHpsChange. For the first entry, this field has the all-inclusive range value 0xFFFF.
      SetInteger(2, 2, false);

    }
  }
}
