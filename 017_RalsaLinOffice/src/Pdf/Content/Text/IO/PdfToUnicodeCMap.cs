/*
 * Reads and writes ToUnicode CMaps, which map character codes to Unicode strings. The reader
 * collects bfchar pairs, bfrange triples and cidrange triples into one dictionary from code string
 * to destination string. bfrange destinations may be a starting string or an array of strings. A
 * begin operator stores the count, and the matching end operator consumes the operands.
 * GetCodespaceRanges falls back to fixed one- or two-byte ranges when neither the file nor a base
 * map gives any. The writer emits a fixed header, CMapType 2, codespace ranges and bfchar blocks
 * of at most 100 entries.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Diagnostics;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Content.Text;
using RalsaLin.Office.Pdf.Content.Text.IO;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Binary;

namespace RalsaLin.Office.Pdf.Content.Text.IO
{
    sealed class PdfToUnicodeCMapReader : PdfCMapReader
    {
        #region Инициализация

        /// <summary>
        /// Инициализирует новый экземпляр класса <see cref="PdfToUnicodeCMapReader"/>.
        /// </summary>
        /// <param name="stream">Поток CMap-файла.</param>
        /// <param name="useCMap">Базовая перекодировочная карта.</param>
        /// <param name="fileObjects">Коллекция объектов файла.</param>
        internal PdfToUnicodeCMapReader(Stream stream, PdfToUnicodeCMap useCMap, PdfFileObjectCollection fileObjects)
                : base(stream, useCMap, fileObjects) {}

        /// <summary>
        /// Вызывается перед разбором CMap-файла. Производит подготовку перед разбором файла.
        /// </summary>
        protected override void BeginCMap()
        {
            base.BeginCMap();

            // All three mapping kinds write into this one table, so whichever entry for a code is
            // read last wins.
            bf = new Dictionary<PdfString, PdfString>();
        }

        #endregion

        #region Разбор CMap-файла

        protected override bool IsEncodingCMap
        {
            get { return false; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Dictionary<PdfString, PdfString> bf;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int bfcharCount = -1;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int bfrangeCount = -1;

        /// <summary>
        /// Used by begincidrange/endcidrange, which here produce code-to-string entries derived
        /// from CIDs.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int cidRangeCount = -1;

        /// <summary>
        /// Произоводит разбор операции CMap-файла.
        /// </summary>
        /// <param name="operator">Оператор для разбора.</param>
        protected override void ReadOperation(string @operator)
        {
            switch (@operator)
            {
                case "beginbfchar":
                {
                    var operands = GetOperands(1);
                    bfcharCount = operands.Get<PdfInteger>(0).Value;
                    operands.Replace();
                    break;
                }
                case "endbfchar":
                {
                    // Entries are pairs of source code string and destination string, read at even
                    // and odd offsets.
                    var operands = GetOperands(bfcharCount * 2);
                    for (int i = 0, j = 0; i < bfcharCount; i++, j += 2)
                        bf[operands.Get<PdfString>(j)] = operands.Get<PdfString>(j + 1);
                    operands.Replace();
                    bfcharCount = -1;
                    break;
                }
                case "beginbfrange":
                {
                    var operands = GetOperands(1);
                    bfrangeCount = operands.Get<PdfInteger>(0).Value;
                    operands.Replace();
                    break;
                }
                case "endbfrange":
                {
                    // With nothing on the operand stack, no operands are fetched and only the
                    // pending count is cleared.
                    if (OperandStackCount > 0)
                    {
                        var operands = GetOperands(bfrangeCount * 3);
                        for (int i = 0, j = 0; i < bfrangeCount; i++, j += 3)
                        {
                            // The third operand of each triple selects the form: a single starting
                            // destination string or an array of destinations. Any other object
                            // type leaves that triple unmapped.
                            var operand = operands[j + 2];
                            switch (operand.ObjectType)
                            {
                                case PdfBasicObjectType.String:
                                {
                                    var unicodeStringIn = (PdfString)operand;
                                    var en1 = GetStringRangeEnumerator(operands.Get<PdfString>(j),
                                                                       operands.Get<PdfString>(j + 1));
                                    // The destination enumerator has no upper bound and is
                                    // advanced once per source code, so the n-th source code gets
                                    // the n-th value it yields, starting from the destination
                                    // string.
                                    var en2 = GetStringRangeEnumerator(unicodeStringIn, null);
                                    while (en1.MoveNext())
                                    {
                                        en2.MoveNext();
                                        bf[en1.Current] = en2.Current;
                                    }
                                    break;
                                }
                                case PdfBasicObjectType.Array:
                                {
                                    var unicodeStrings = (PdfArray)operand;
                                    // Codes take array elements in order. For codes <01>..<03> and
                                    // the array [(a) (b) (c)], k runs 0, 1, 2, giving <01>→(a),
                                    // <02>→(b), <03>→(c).
                                    int k = 0;
                                    var text = GetStringRangeEnumerator(operands.Get<PdfString>(j),
                                                                        operands.Get<PdfString>(j + 1));
                                    while (text.MoveNext())
                                        bf[text.Current] = (PdfString)unicodeStrings[k++];
                                    break;
                                }
                            }
                        }
                        operands.Replace();
                    }
                    bfrangeCount = -1;
                    break;
                }
                case "begincidrange":
                {
                    var operands = GetOperands(1);
                    cidRangeCount = operands.Get<PdfInteger>(0).Value;
                    operands.Replace();
                    break;
                }
                case "endcidrange":
                {
                    var operands = GetOperands(cidRangeCount *3);
                    for (var i = 0; i < cidRangeCount; i++)
                    {
                        // Triple i starts at operand i*3, so for i = 2 the low code, high code and
                        // CID sit at 6, 7 and 8.
                        int startOffset = i * 3, cid = operands.Get<PdfInteger>(startOffset + 2).Value;
                        var text = GetStringRangeEnumerator(
                                operands.Get<PdfString>(startOffset),
                                operands.Get<PdfString>(startOffset + 1));
                        // The CID becomes a two-byte big-endian hex string keeping only its low 16
                        // bits. CID 300 gives bytes 0x01 and 0x2C.
                        var cidString = PdfString.Create(PdfStringForm.Hexadecimal,
                                                         new[] {(byte)(cid >> 8), (byte)cid});
                        // This string is stepped once per source code, as with string bfrange
                        // destinations.
                        var text2 = GetStringRangeEnumerator(cidString, null);
                        while (text.MoveNext())
                        {
                            text2.MoveNext();
                            bf[text.Current] = text2.Current;
                        }
                    }
                    operands.Replace();
                    cidRangeCount = -1;
                    break;
                }
                default:
                    base.ReadOperation(@operator);
                    break;
            }
        }

        #endregion

        #region Вспомогательные методы

        /// <summary>
        /// Создает CMap-файл.
        /// </summary>
        /// <returns>CMap-файл.</returns>
        protected override PdfCMap CreateCMap()
        {
            // The base map must be a ToUnicode CMap for the cast to succeed. Keys and values are
            // both converted from PdfString to their Value.
            return new PdfToUnicodeCMap((PdfToUnicodeCMap)UseCMap, GetCodespaceRanges(), bf.ToDictionary(item => item.Key.Value, item => item.Value.Value));
        }

        /// <summary>
        /// Возвращает диапазоны кодов, используемых для кодирования текстового поля.
        /// </summary>
        /// <remarks>
        /// Если диапазоны кодов не были определены внутри файла CMap, то он обращается к своей базовой перекодировочной карте (свойство Base),
        /// если она есть, в противном случае рассматривается тождественная перекодировочная карта, т.е. рассматриваются диапазоны, состоящие
        /// из фиксированного числа бит сечениями не менее 8 бит.
        /// Для файлов ToUnicode выполняется другая обработка - размер кода калибруется в соответствии с диапазонами, определенными
        /// внутри преобразовательной карты для данного файла.
        /// </remarks>
        /// <returns>Список диапазонов кодов.</returns>
        protected override ByteArraySegmentRange[] GetCodespaceRanges()
        {
            // Ranges declared in the file, or supplied by the base reader, take precedence. The
            // fallback below runs only when these are null and no base map is set.
            var ranges = base.GetCodespaceRanges();

            //определяем кодовый диапазон, если карта не определена базовая:
            if (ranges == null && UseCMap == null)
            {
                //берем длину одного кода, взятого из диапазона отображения:
                var codeLength = 2;

                // Only the first key the dictionary enumerates is inspected. With no mappings the
                // length stays at its default of 2.
                foreach (var text in bf.Keys)
                {
                    codeLength = text.Length;
                    break;
                }

                // A code length of exactly 2 selects the two-byte ranges; any other length, such
                // as 1 or 3, selects the one-byte ranges.
                ranges = codeLength == 2
                                 ? PdfToUnicodeCMaps.TwoByteCodespaceRanges
                                 : PdfToUnicodeCMaps.OneByteCodespaceRanges;
            }

            // When a base map is set but no ranges were found, null is returned unchanged.
            return ranges;
        }

        #endregion
    }

    sealed class PdfToUnicodeCMapWriter : PdfCMapWriter
    {
        #region Инициализация

        /// <summary>
        /// Инициализирует новый экземпляр класса <see cref="PdfToUnicodeCMapWriter"/>.
        /// </summary>
        /// <param name="stream">Запись файла (CMap-файла).</param>
        internal PdfToUnicodeCMapWriter(Stream stream) : base(stream) {}

        #endregion

        #region Запись CMap-файла

        /// <summary>
        /// Записывает перекодировочную карту.
        /// </summary>
        /// <param name="cmap">Перекодировочная карта.</param>
        public void Write(PdfToUnicodeCMap cmap)
        {
            //формируем заголовок перекодировочной карты:
            WriteComment("!PS-Adobe-3.0 Resource-CMap");
            // The header comments are fixed text and do not depend on the map being written.
            WriteComment("%DocumentNeededResources: ProcSet (CIDInit)");
            WriteComment("%IncludeResource: ProcSet (CIDInit)");
            WriteComment("%Version: 10.005");
            WriteComment("%EndComments");
            WriteEndOfLine();

            WriteCMapBegin();
            // CMapType 2 is written. Unlike the encoding writer, no usecmap, CIDSystemInfo,
            // CMapName or WMode entries are written.
            WritePostScriptDictionaryEntry(PdfName.Create("CMapType"), PdfInteger.Create(2));
            WriteEndOfLine();

            //записываем диапазоны кодовых пространств:
            if (cmap.codespaceRanges != null && cmap.codespaceRanges.Length != 0)
                WriteCodespaceRanges(cmap.codespaceRanges);

            //записываем символьные отображения:
            if (cmap.map != null && cmap.map.Count > 0)
                WriteCharacters(cmap.map, "beginbfchar", "endbfchar");

            // Only bfchar entries are emitted; ranges read from bfrange or cidrange were already
            // expanded into single-code entries when read.
            WriteCMapEnd();
        }

        /// <summary>
        /// Записывает символьные отображения.
        /// </summary>
        /// <param name="dictionary">Словарь записываемых символов.</param>
        /// <param name="beginKeyword">Ключевое слово, вводящее секцию записываемых символов.</param>
        /// <param name="endKeyword">Ключевое слово, завершающее секцию записываемых символов.</param>
        private void WriteCharacters(IDictionary<ByteArraySegment, ByteArraySegment> dictionary, string beginKeyword,
                                     string endKeyword)
        {
            // Same blocking as the encoding writer. Exactly 100 entries give one block, because
            // count is 0 when part reaches zero; 101 entries give blocks of 100 and 1.
            var count = dictionary.Count;
            var part = Math.Min(count, 100);
            count -= part;
            WriteInt32(part);
            WriteKeyword(beginKeyword);
            WriteEndOfLine();

            foreach (var item in dictionary)
            {
                WriteHexadecimalString(item.Key, false, false);
                // Unlike the encoding writer, the value is a byte segment and is written as a
                // second hex string rather than an integer.
                WriteHexadecimalString(item.Value, false, false);
                WriteEndOfLine();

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

            // This closes the last block. The writer is only called with a non-empty map, so the
            // block holds at least one entry.
            WriteKeyword(endKeyword);
            WriteEndOfLine();
            WriteEndOfLine();
        }
        #endregion
    }
}
