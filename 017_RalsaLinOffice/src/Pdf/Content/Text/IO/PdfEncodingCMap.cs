/*
 * Reads and writes encoding CMaps, which map character codes to CIDs. The reader collects notdef
 * and cid mappings from begin/end operator pairs. A begin operator stores the entry count, and the
 * matching end operator pulls that many pairs or triples off the operand stack. Operators it does
 * not handle go to the base reader. CreateCMap then combines the CMap dictionary entries, the base
 * map and both mapping tables into a PdfEncodingCMap. The writer emits the header and codespace
 * ranges, then the notdef and cid tables in blocks of at most 100 entries.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Content.Text;
using RalsaLin.Office.Pdf.Content.Text.IO;
using RalsaLin.Office.Pdf.FileStructure.Definitions;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;

namespace RalsaLin.Office.Pdf.Content.Text.IO
{
    sealed class PdfEncodingCMapReader : PdfCMapReader
    {
        #region Инициализация

        /// <summary>
        /// Инициализирует новый экземпляр класса <see cref="PdfEncodingCMapReader"/>.
        /// </summary>
        /// <param name="stream">Поток CMap-файла.</param>
        /// <param name="useCMap">Базовая перекодировочная карта.</param>
        /// <param name="fileObjects">Коллекция объектов файла.</param>
        internal PdfEncodingCMapReader(Stream stream, PdfEncodingCMap useCMap, PdfFileObjectCollection fileObjects)
                : base(stream, useCMap, fileObjects) {}

        /// <summary>
        /// Вызывается перед разбором CMap-файла. Производит подготовку перед разбором файла.
        /// </summary>
        protected override void BeginCMap()
        {
            // The base preparation runs first, then both tables are recreated, so each parse
            // starts from empty mappings.
            base.BeginCMap();

            // Keys are code strings as read from the file, values are CIDs; a later entry for the
            // same code overwrites an earlier one through the indexer.
            notdef = new Dictionary<PdfString, int>();
            cid    = new Dictionary<PdfString, int>();
        }

        #endregion

        #region Разбор CMap-файла

        protected override bool IsEncodingCMap
        {
            get { return true; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Dictionary<PdfString, int> notdef;

        /// <summary>
        /// Each count stays -1 until its begin operator stores the number of entries; the matching
        /// end operator uses it to size the operand fetch, then resets it to -1.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int notdefcharCount = -1;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int notdefrangeCount = -1;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Dictionary<PdfString, int> cid;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int cidcharCount = -1;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int cidrangeCount = -1;

        /// <summary>
        /// Произоводит разбор операции CMap-файла.
        /// </summary>
        /// <param name="operator">Оператор для разбора.</param>
        protected override void ReadOperation(string @operator)
        {
            switch (@operator)
            {
                #region notdef

                case "beginnotdefchar":
                {
                    var operands = GetOperands(1);
                    // The count is only remembered here; the entries themselves are read when
                    // endnotdefchar arrives.
                    notdefcharCount = operands.Get<PdfInteger>(0).Value;
                    operands.Replace();
                    break;
                }
                case "endnotdefchar":
                {
                    // Entries come as pairs of code string and CID, so a count of 3 fetches 6
                    // operands, read at j = 0, 2 and 4.
                    var operands = GetOperands(notdefcharCount * 2);

                    for (int i = 0, j = 0; i < notdefcharCount; i++, j += 2)
                        notdef[operands.Get<PdfString>(j)] = operands.Get<PdfInteger>(j + 1).Value;

                    operands.Replace();
                    notdefcharCount = -1;
                    break;
                }
                case "beginnotdefrange":
                {
                    var operands = GetOperands(1);
                    notdefrangeCount = operands.Get<PdfInteger>(0).Value;
                    operands.Replace();
                    break;
                }
                case "endnotdefrange":
                {
                    var operands = GetOperands(notdefrangeCount * 3);

                    for (int i = 0, j = 0; i < notdefrangeCount; i++, j += 3)
                    {
                        // Every code in a notdef range maps to the same CID; cidIn is not advanced
                        // in this loop.
                        var cidIn = operands.Get<PdfInteger>(j + 2).Value;

                        // The low and high code strings of the triple bound the enumeration; the
                        // CID is the third operand.
                        var textIn = GetStringRangeEnumerator(operands.Get<PdfString>(j),
                                                              operands.Get<PdfString>(j + 1));
                        while (textIn.MoveNext())
                            notdef[textIn.Current] = cidIn;
                    }

                    operands.Replace();
                    notdefrangeCount = -1;
                    break;
                }

                #endregion
                #region cid

                case "begincidchar":
                {
                    var operands = GetOperands(1);
                    cidcharCount = operands.Get<PdfInteger>(0).Value;
                    operands.Replace();
                    break;
                }
                case "endcidchar":
                {
                    var operands = GetOperands(cidcharCount * 2);

                    for (int i = 0, j = 0; i < cidcharCount; i++, j += 2)
                        cid[operands.Get<PdfString>(j)] = operands.Get<PdfInteger>(j + 1).Value;

                    operands.Replace();
                    cidcharCount = -1;
                    break;
                }
                case "begincidrange":
                {
                    var operands = GetOperands(1);
                    cidrangeCount = operands.Get<PdfInteger>(0).Value;
                    operands.Replace();
                    break;
                }
                case "endcidrange":
                {
                    var operands = GetOperands(cidrangeCount * 3);

                    for (int i = 0, j = 0; i < cidrangeCount; i++, j += 3)
                    {
                        // The first code of the range gets this CID, and each following code gets
                        // the next one.
                        var cidIn = operands.Get<PdfInteger>(j + 2).Value;

                        var textIn = GetStringRangeEnumerator(operands.Get<PdfString>(j),
                                                              operands.Get<PdfString>(j + 1));
                        while (textIn.MoveNext())
                            cid[textIn.Current] = cidIn++;
                    }

                    operands.Replace();
                    cidrangeCount = -1;
                    break;
                }

                #endregion
                default:
                    // Codespace ranges and any other operators are left to the base reader.
                    base.ReadOperation(@operator);
                    break;
            }
        }

        #endregion

        #region Другие методы

        /// <summary>
        /// Создает CMap-файл.
        /// </summary>
        /// <returns>CMap-файл.</returns>
        protected override PdfCMap CreateCMap()
        {
            // WMode is treated as vertical for any nonzero value. The base map must be an encoding
            // CMap for the cast to succeed. Both tables are rekeyed from PdfString to the string's
            // Value.
            return new PdfEncodingCMap(new PdfEncodingCMapName((PdfName)CMapDictionary[PdfEmbeddedCMap.CMapNameEntryInfo]),
                                       ((PdfDictionary)CMapDictionary[PdfEmbeddedCMap.CIDSystemInfoEntryInfo])
                                               .GetOrCreateAttachedObject<PdfCIDSystemInfo>(),
                                       ((PdfInteger)CMapDictionary[PdfEmbeddedCMap.WModeEntryInfo]).Value != 0,
                                       (PdfEncodingCMap)UseCMap,
                                       GetCodespaceRanges(),
                                       cid.ToDictionary(item => item.Key.Value, item => item.Value),
                                       notdef.ToDictionary(item => item.Key.Value, item => item.Value));
        }

        /// <summary>
        /// Возвращает диапазоны кодов, используемых для кодирования текстового поля.
        /// </summary>
        /// <returns>Список диапазонов кодов.</returns>
        protected override ByteArraySegmentRange[] GetCodespaceRanges()
        {
            // No behaviour is added here; the result is whatever the base reader computes.
            return base.GetCodespaceRanges();
        }

        #endregion
    }

    sealed class PdfEncodingCMapWriter : PdfCMapWriter
    {
        #region Инициализация

        /// <summary>
        /// Инициализирует новый экземпляр класса <see cref="PdfEncodingCMapWriter"/>.
        /// </summary>
        /// <param name="stream">Запись файла (CMap-файла).</param>
        internal PdfEncodingCMapWriter(Stream stream) : base(stream) {}

        #endregion

        #region Запись CMap-файла

        /// <summary>
        /// Записывает перекодировочную карту.
        /// </summary>
        /// <param name="cmap">Перекодировочная карта.</param>
        public void Write(PdfEncodingCMap cmap)
        {
            // The output order is fixed: header comments, CMap begin, optional usecmap,
            // CIDSystemInfo, name/type/mode entries, codespace ranges, notdef table, cid table,
            // CMap end.
            WriteCMapComments(cmap.Name.Value.ToString(), cmap.CharacterCollection);

            WriteCMapBegin();

            //заголовок перекодировочной карты:
            if (cmap.Base != null)
            {
                //записываем базовую перекодировочную карту:
                WriteName(cmap.Base.Name.Value);
                // PostScript order puts the base map's name operand before the usecmap keyword,
                // followed by a blank line.
                WriteKeyword("usecmap");
                WriteEndOfLine();
                WriteEndOfLine();
            }
            WriteCIDSystemInfo(cmap.CharacterCollection);
            WritePostScriptDictionaryEntry(PdfName.Create("CMapName"), cmap.Name.Value);
            // CMapType is always written as 1 for encoding maps.
            WritePostScriptDictionaryEntry(PdfName.Create("CMapType"), PdfInteger.One);
            // Writing mode is written as 1 for vertical, 0 otherwise.
            WritePostScriptDictionaryEntry(PdfName.Create("WMode"), cmap.IsVerticalWritingMode
                                                                            ? PdfInteger.One
                                                                            : PdfInteger.Zero);
            WriteEndOfLine();

            //записываем диапазоны кодовых пространств:
            if (cmap.codespaceRanges != null && cmap.codespaceRanges.Length != 0)
                WriteCodespaceRanges(cmap.codespaceRanges);

            //перекодировка для символов-изображений:
            if (cmap.notdefMap != null && cmap.notdefMap.Count > 0)
                WriteCharacters(cmap.notdefMap, "beginnotdefchar", "endnotdefchar");

            //символьные отображения без диапазонов:
            if (cmap.map != null && cmap.map.Count > 0)
                WriteCharacters(cmap.map, "begincidchar", "endcidchar");

            // Each optional section is skipped when its data is null or empty; the begin/end
            // wrapper is always written.
            WriteCMapEnd();
        }

        /// <summary>
        /// Записывает символьные отображения.
        /// </summary>
        /// <param name="dictionary">Словарь записываемых символов.</param>
        /// <param name="beginKeyword">Ключевое слово, вводящее секцию записываемых символов.</param>
        /// <param name="endKeyword">Ключевое слово, завершающее секцию записываемых символов.</param>
        private void WriteCharacters(IDictionary<ByteArraySegment, int> dictionary, string beginKeyword, string endKeyword)
        {
            int count = dictionary.Count;
            // Entries are split into blocks of at most 100. For 250 entries the first block header
            // says 100, and the remaining count becomes 150.
            int part = Math.Min(count, 100);
            count -= part;
            WriteInt32(part);
            WriteKeyword(beginKeyword);
            WriteEndOfLine();

            foreach (var item in dictionary)
            {
                WriteHexadecimalString(item.Key, false, false);
                WriteInt32(item.Value);
                WriteEndOfLine();

                // When a block fills and entries remain, the block is closed and the next is
                // opened. For 250 entries this happens after entries 100 and 200 (blocks of 100,
                // 100, 50). The count > 0 test stops an empty block being opened after the last
                // entry.
                if (--part == 0 && count > 0)
                {
                    part = Math.Min(count, 100);
                    count -= part;
                    WriteKeyword(endKeyword);
                    WriteEndOfLine();
                    WriteEndOfLine();
                    WriteInt32(part);
                    WriteKeyword(beginKeyword);
                    WriteEndOfLine();
                }
            }

            // This closes the last open block. Callers only pass non-empty tables, so at least one
            // entry sits in it.
            WriteKeyword(endKeyword);
            WriteEndOfLine();
            WriteEndOfLine();
        }

        #endregion
    }
}
