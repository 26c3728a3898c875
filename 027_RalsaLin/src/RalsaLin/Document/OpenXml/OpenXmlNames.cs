// Used by the Open XML readers and writers: the local names of the elements and attributes they
// read and write, and the values of the simple types they compare, each constant holding its own
// name.
namespace RalsaLin.Document.OpenXml
{
    internal static class OpenXmlNames
    {
        internal static class mc
        {
            public const string AlternateContent = "AlternateContent";
        }

        internal static class r
        {
            public const string id = "id";
        }

        internal static class w
        {
            public const string @char = "char";
            public const string @checked = "checked";
            public const string @default = "default";
            public const string @lock = "lock";
            public const string @object = "object";
            public const string alias = "alias";
            public const string alignment = "alignment";
            public const string altChunk = "altChunk";
            public const string altChunkPr = "altChunkPr";
            public const string anchor = "anchor";
            public const string appearance = "appearance";
            public const string author = "author";
            public const string bibliography = "bibliography";
            public const string bookmarkEnd = "bookmarkEnd";
            public const string bookmarkStart = "bookmarkStart";
            public const string br = "br";
            public const string calcOnExit = "calcOnExit";
            public const string calendar = "calendar";
            public const string checkBox = "checkBox";
            public const string checkbox = "checkbox";
            public const string checkedState = "checkedState";
            public const string citation = "citation";
            public const string color = "color";
            public const string comboBox = "comboBox";
            public const string commentRangeEnd = "commentRangeEnd";
            public const string commentRangeStart = "commentRangeStart";
            public const string commentReference = "commentReference";
            public const string continuationSeparator = "continuationSeparator";
            public const string cr = "cr";
            public const string customMarkFollows = "customMarkFollows";
            public const string customXml = "customXml";
            public const string customXmlPr = "customXmlPr";
            public const string dataBinding = "dataBinding";
            public const string date = "date";
            public const string dateFormat = "dateFormat";
            public const string dayLong = "dayLong";
            public const string dayShort = "dayShort";
            public const string ddList = "ddList";
            public const string del = "del";
            public const string delText = "delText";
            public const string dirty = "dirty";
            public const string displacedByCustomXml = "displacedByCustomXml";
            public const string displayText = "displayText";
            public const string doNotAllowInsertDeleteSection = "doNotAllowInsertDeleteSection";
            public const string docPart = "docPart";
            public const string docPartCategory = "docPartCategory";
            public const string docPartGallery = "docPartGallery";
            public const string docPartList = "docPartList";
            public const string docPartObj = "docPartObj";
            public const string docPartUnique = "docPartUnique";
            public const string drawing = "drawing";
            public const string dropDownList = "dropDownList";
            public const string element = "element";
            public const string enabled = "enabled";
            public const string endnoteRef = "endnoteRef";
            public const string endnoteReference = "endnoteReference";
            public const string entryMacro = "entryMacro";
            public const string equation = "equation";
            public const string exitMacro = "exitMacro";
            public const string ffData = "ffData";
            public const string fldChar = "fldChar";
            public const string fldCharType = "fldCharType";
            public const string fldLock = "fldLock";
            public const string fldSimple = "fldSimple";
            public const string font = "font";
            public const string footnoteRef = "footnoteRef";
            public const string footnoteReference = "footnoteReference";
            public const string format = "format";
            public const string fullDate = "fullDate";
            public const string gridCol = "gridCol";
            public const string group = "group";
            public const string helpText = "helpText";
            public const string hyperlink = "hyperlink";
            public const string id = "id";
            public const string ins = "ins";
            public const string instr = "instr";
            public const string instrText = "instrText";
            public const string lastRenderedPageBreak = "lastRenderedPageBreak";
            public const string lastValue = "lastValue";
            public const string leader = "leader";
            public const string lid = "lid";
            public const string listEntry = "listEntry";
            public const string listItem = "listItem";
            public const string matchSrc = "matchSrc";
            public const string maxLength = "maxLength";
            public const string monthLong = "monthLong";
            public const string monthShort = "monthShort";
            public const string moveFrom = "moveFrom";
            public const string moveFromRangeEnd = "moveFromRangeEnd";
            public const string moveFromRangeStart = "moveFromRangeStart";
            public const string moveTo = "moveTo";
            public const string moveToRangeEnd = "moveToRangeEnd";
            public const string moveToRangeStart = "moveToRangeStart";
            public const string multiLine = "multiLine";
            public const string name = "name";
            public const string noBreakHyphen = "noBreakHyphen";
            public const string p = "p";
            public const string pPr = "pPr";
            public const string permEnd = "permEnd";
            public const string permStart = "permStart";
            public const string pict = "pict";
            public const string picture = "picture";
            public const string placeholder = "placeholder";
            public const string prefixMappings = "prefixMappings";
            public const string proofErr = "proofErr";
            public const string ptab = "ptab";
            public const string r = "r";
            public const string rPr = "rPr";
            public const string relativeTo = "relativeTo";
            public const string repeatingSection = "repeatingSection";
            public const string repeatingSectionItem = "repeatingSectionItem";
            public const string result = "result";
            public const string richText = "richText";
            public const string sdt = "sdt";
            public const string sdtContent = "sdtContent";
            public const string sdtEndPr = "sdtEndPr";
            public const string sdtPr = "sdtPr";
            public const string sectPr = "sectPr";
            public const string sectionTitle = "sectionTitle";
            public const string separator = "separator";
            public const string showingPlcHdr = "showingPlcHdr";
            public const string size = "size";
            public const string smartTag = "smartTag";
            public const string smartTagPr = "smartTagPr";
            public const string softHyphen = "softHyphen";
            public const string statusText = "statusText";
            public const string storeItemID = "storeItemID";
            public const string storeMappedDataAs = "storeMappedDataAs";
            public const string sym = "sym";
            public const string t = "t";
            public const string tab = "tab";
            public const string tag = "tag";
            public const string tbl = "tbl";
            public const string tblGrid = "tblGrid";
            public const string tblGridChange = "tblGridChange";
            public const string tblPr = "tblPr";
            public const string tblPrEx = "tblPrEx";
            public const string tc = "tc";
            public const string tcPr = "tcPr";
            public const string temporary = "temporary";
            public const string text = "text";
            public const string textInput = "textInput";
            public const string tgtFrame = "tgtFrame";
            public const string tooltip = "tooltip";
            public const string tr = "tr";
            public const string trPr = "trPr";
            public const string txbxContent = "txbxContent";
            public const string type = "type";
            public const string uncheckedState = "uncheckedState";
            public const string uri = "uri";
            public const string val = "val";
            public const string value = "value";
            public const string xpath = "xpath";
            public const string yearLong = "yearLong";
            public const string yearShort = "yearShort";
        }

        internal static class w14
        {
            public const string paraId = "paraId";
        }

        internal static class w_ST_FFHelpTextType
        {
            public const string autoText = "autoText";
        }

        internal static class w_ST_FFStatusTextType
        {
            public const string autoText = "autoText";
        }

        internal static class w_ST_FldCharType
        {
            public const string begin = "begin";
            public const string end = "end";
            public const string separate = "separate";
        }

        internal static class w_ST_Lock
        {
            public const string contentLocked = "contentLocked";
            public const string sdtContentLocked = "sdtContentLocked";
            public const string sdtLocked = "sdtLocked";
        }

        internal static class w_ST_SdtAppearance
        {
            public const string hidden = "hidden";
            public const string tags = "tags";
        }
    }
}
