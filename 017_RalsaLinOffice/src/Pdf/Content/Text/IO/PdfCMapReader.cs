/*
 * Parses a PostScript-style CMap program from a stream by running it as a small stack machine.
 * Read loops over tokens. Operands go through FillOperandStack onto operandStack, while keywords
 * go to ReadOperation. ReadOperation handles the CMap operators and passes the rest to
 * ReadPostScriptOperation, which handles the dictionary and stack operators. Each operator takes
 * its arguments from the top of operandStack through an OperandCollection and replaces them with
 * its results. begincmap, endcmap, codespace ranges and def fill dictionaryStack, CMapDictionary
 * and the codespace list. At end of input, derived classes turn this state into a PdfCMap in
 * CreateCMap.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Linq;
using RalsaLin.Office.Binary;
using RalsaLin.Office.IO;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Office.Pdf.Content.Text.IO
{
    /// <summary>
    /// Derived classes supply IsEncodingCMap, which picks the predefined CMap family used by
    /// usecmap, and CreateCMap, which builds the result. They can also override ReadOperation and
    /// BeginCMap to handle more operators and state.
    /// </summary>
    [SuppressMessage("Microsoft.Design", "CA1001:TypesThatOwnDisposableFieldsShouldBeDisposable")]
    internal abstract class PdfCMapReader : PdfReader
    {
        /// <summary>
        /// Taken from Settings in the constructor, so codes produced by GetStringRangeEnumerator
        /// are appended to the same builder the reader's settings hold.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly ByteArrayRefBuilder stringBuffer;

        /// <summary>
        /// May be null; GetIndirectObject then yields null and every obj gen R reference is pushed
        /// as PdfBasicObject.Null.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfFileObjectCollection fileObjects;

        /// <summary>
        /// Operands in push order, so the last element is the top; operators consume from the end
        /// through OperandCollection.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly List<PdfBasicObject> operandStack = new List<PdfBasicObject>();

        /// <summary>
        /// Dictionaries opened by begin, or by lenient begincmap; def writes into the last one and
        /// endcmap reads the last one.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly List<PdfDictionary> dictionaryStack = new List<PdfDictionary>();

        /// <summary>
        /// Stays null until begincmap or the first codespace range; BeginCMap replaces it with an
        /// empty list.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private List<KeyValuePair<PdfString, PdfString>> codespaceranges;

        /// <summary>
        /// Count announced by begincodespacerange, and -1 outside such a block. For example, 2
        /// begincodespacerange followed by four strings and endcodespacerange pops 4 operands.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int codespacerangeCount = -1;

        /// <summary>
        /// The stream length sizes a settings buffer only when the stream can seek; otherwise -1 is
        /// passed. A non-null useCMap takes precedence over any usecmap operator in the data.
        /// </summary>
        protected PdfCMapReader(Stream stream, PdfCMap useCMap, PdfFileObjectCollection fileObjects)
            : base(
                new NonSeekableByteStreamReader(stream, true),
                new PdfCMapReaderSettings(stream.CanSeek ? Convert.ToInt32(stream.Length) : -1)
                )
        {
            stringBuffer = Settings.stringBuffer;
            UseCMap = useCMap;
            this.fileObjects = fileObjects;
        }

        protected PdfCMap UseCMap { get; private set; }

        protected PdfDictionary CMapDictionary { get; private set; }

        protected int OperandStackCount { get { return operandStack.Count; } }

        protected virtual void ReadOperation(string @operator)
        {
            OperandCollection operands;
            switch (@operator)
            {
                case "begincmap":
                    // In lenient mode, when no begin has opened a dictionary, one is created here
                    // so that def and endcmap still have a target.
                    if (Settings.isNotStrict && dictionaryStack.Count == 0)
                    {
                        dictionaryStack.Add(PdfDictionary.Create(12));
                    }
                    BeginCMap();
                    break;

                case "endcmap":
                    // The dictionary is not popped here; the end operators that follow do that.
                    CMapDictionary = dictionaryStack[dictionaryStack.Count - 1];
                    break;

                case "begincodespacerange":
                    operands = GetOperands(1);
                    // Only the count is recorded; the range strings that follow stay on the
                    // operand stack until endcodespacerange.
                    codespacerangeCount = operands.Get<PdfInteger>(0).Value;
                    operands.Replace();
                    break;

                case "endcodespacerange":
                    operands = GetOperands(codespacerangeCount * 2);
                    // Operands come in pairs: operand j is the low code and operand j+1 the high
                    // code of each range.
                    for (int i = 0, j = 0; i < codespacerangeCount; i++, j += 2)
                    {
                        AddCodespacerange(operands.Get<PdfString>(j), operands.Get<PdfString>(j + 1));
                    }
                    operands.Replace();
                    codespacerangeCount = -1;
                    break;

                case "usecmap":
                    operands = GetOperands(1);
                    PdfName cMapName = operands.Get<PdfName>(0);
                    // A CMap given to the constructor, or set by an earlier usecmap, is kept; the
                    // name operand is still cast and popped.
                    if (UseCMap == null)
                    {
                        // IsEncodingCMap decides whether the name is looked up among the
                        // predefined encoding CMaps or the ToUnicode CMaps.
                        UseCMap = IsEncodingCMap
                            ? PdfEncodingCMaps.GetCMap(PdfEnum.GetEnum<PdfPredefinedEncodingCMapName>(cMapName).Value)
                            : PdfToUnicodeCMaps.GetCMap(PdfEnum.GetEnum<PdfPredefinedToUnicodeCMapName>(cMapName).Value);
                    }
                    operands.Replace();
                    break;

                // usefont and the rearranged-font and use-matrix operators are accepted, but their
                // operands are dropped with no other effect.
                case "usefont":
                    operands = GetOperands(1);
                    operands.Replace();
                    break;

                case "beginrearrangedfont":
                    operands = GetOperands(2);
                    operands.Replace();
                    break;

                case "beginusematrix":
                    operands = GetOperands(1);
                    operands.Replace();
                    break;

                case "endusematrix":
                    operands = GetOperands(1);
                    operands.Replace();
                    break;

                // Takes no operands, so nothing is popped.
                case "endrearrangedfont":
                    break;

                default:
                    ReadPostScriptOperation(@operator);
                    break;
            }
        }

        /// <summary>
        /// Starts a fresh, empty codespace list. AddCodespacerange also calls it when ranges arrive
        /// before any begincmap.
        /// </summary>
        protected virtual void BeginCMap()
        {
            codespaceranges = new List<KeyValuePair<PdfString, PdfString>>();
        }

        /// <summary>
        /// Handles the PostScript dictionary and stack operators a CMap program uses. Unrecognised
        /// keywords starting with a lowercase letter are ignored and leave the stack as it is.
        /// </summary>
        private void ReadPostScriptOperation(string @operator)
        {
            OperandCollection operands;
            PdfBasicObject operand;
            switch (@operator)
            {
                case "begin":
                    operands = GetOperands(1);
                    // In 12 dict begin, for example, dict pushes a new dictionary and begin moves
                    // it from the operand stack onto dictionaryStack.
                    dictionaryStack.Add(operands.Get<PdfDictionary>(0));
                    operands.Replace();
                    break;

                case "currentdict":
                    operands = GetOperands(0);
                    // Pushes the current dictionary as an operand; it also stays on
                    // dictionaryStack.
                    operands.Replace(dictionaryStack[dictionaryStack.Count - 1]);
                    break;

                case "def":
                    operands = GetOperands(2);
                    // The lower operand is the key and the upper one the value, so /Key value def
                    // stores value under Key in the top dictionary.
                    dictionaryStack[dictionaryStack.Count - 1][operands.Get<PdfName>(0)] = operands[1];
                    operands.Replace();
                    break;

                case "defineresource":
                    // Of the key, instance and category operands, only the middle one (the
                    // instance) is left on the stack.
                    operands = GetOperands(3);
                    operand = operands[1];
                    operands.Replace(operand);
                    break;

                case "dict":
                    operands = GetOperands(1);
                    // The size is only type-checked by the cast to PdfInteger; an empty dictionary
                    // is pushed whatever its value.
                    operands.Get<PdfInteger>(0);
                    operands.Replace(PdfDictionary.Create());
                    break;

                case "dup":
                    operands = GetOperands(1);
                    operand = operands[0];
                    operands.Replace(operand, operand);
                    break;

                case "end":
                    // Pops only the dictionary stack; the operand stack is left as it is.
                    dictionaryStack.RemoveAt(dictionaryStack.Count - 1);
                    break;

                case "findresource":
                    operands = GetOperands(2);
                    // Pops the two operands and pushes a new empty dictionary, which a following
                    // begin then opens.
                    operands.Replace(PdfDictionary.Create());
                    break;

                case "pop":
                    operands = GetOperands(1);
                    operands.Replace();
                    break;

                default:
                    // In lenient mode, currentdic is treated as currentdict.
                    if (Settings.isNotStrict && @operator == "currentdic")
                        goto case "currentdict";

                    // Other keywords that start with an uppercase letter, such as a bare CMapName,
                    // are pushed as names.
                    if (@operator.Length > 0 && Char.IsUpper(@operator[0]))
                    {
                        operandStack.Add(PdfName.Create(@operator));
                    }
                    break;
            }
        }

        /// <summary>
        /// Dispatches on the first byte of each token until end of input. The buffers are then
        /// trimmed, and CreateCMap builds the result from the collected state.
        /// </summary>
        public PdfCMap Read()
        {
            while (true)
            {
                SkipWhiteSpacesAndComments();

                switch (PeekByte())
                {
                    case -1:
                        Settings.TrimBuffers();
                        return CreateCMap();

                    // Keywords starting with f, n or t are read whole, because false, null and
                    // true are operands while other words such as findresource are operators.
                    case 102: // f
                        {
                            string operation = ReadKeyword();
                            if (operation == "false")
                            {
                                operandStack.Add(PdfBoolean.False);
                            }
                            else
                            {
                                ReadOperation(operation);
                            }
                        }
                        break;

                    case 110: // n
                        {
                            string operation = ReadKeyword();
                            if (operation == "null")
                            {
                                operandStack.Add(PdfBasicObject.Null);
                            }
                            else
                            {
                                ReadOperation(operation);
                            }
                        }
                        break;

                    case 116: // t
                        {
                            string operation = ReadKeyword();
                            if (operation == "true")
                            {
                                operandStack.Add(PdfBoolean.True);
                            }
                            else
                            {
                                ReadOperation(operation);
                            }
                        }
                        break;

                    default:
                        {
                            // Bytes that PdfCharInfo reports as non-regular or as a number start
                            // begin an operand; any other byte begins an operator keyword.
                            int c = PeekByte();
                            if (PdfCharInfo.IsNotRegular(c) || PdfCharInfo.IsNumberStart(c))
                            {
                                FillOperandStack();
                            }
                            else
                            {
                                ReadOperation(ReadKeyword());
                            }
                        }
                        break;
                }
            }
        }

        /// <summary>
        /// Selects which predefined CMap family usecmap looks names up in.
        /// </summary>
        abstract protected bool IsEncodingCMap { get; }

        /// <summary>
        /// Called once, at end of input, after TrimBuffers.
        /// </summary>
        protected abstract PdfCMap CreateCMap();

        /// <summary>
        /// Reads one operand. If ReadNumber reports neither flag, the number may start an indirect
        /// reference, so ReadObjectReferenceOrNumber looks ahead; otherwise the number is pushed as
        /// it is.
        /// </summary>
        private void FillOperandStack()
        {
            SkipWhiteSpacesAndComments();
            switch (PeekByte())
            {
                case 43: // +
                case 45: // -
                case 46: // .
                case 48: // 0
                case 49: // 1
                case 50: // 2
                case 51: // 3
                case 52: // 4
                case 53: // 5
                case 54: // 6
                case 55: // 7
                case 56: // 8
                case 57: // 9
                    {
                        bool isInteger, isDecimalPoint;
                        PdfNumber objectNumber = ReadNumber(out isInteger, out isDecimalPoint);
                        if (isInteger | isDecimalPoint)
                        {
                            operandStack.Add(objectNumber);
                        }
                        else
                        {
                            ReadObjectReferenceOrNumber(objectNumber);
                        }
                    }
                    break;

                default:
                    // Any other operand is parsed by the base class's ReadObject.
                    operandStack.Add(ReadObject(false));
                    break;
            }
        }

        /// <summary>
        /// Looks ahead for a generation number followed by R. With plain integers, 1 2 3 0 R pushes
        /// 1 and then 2, and finally the object resolved for 3 0. When the object cannot be
        /// resolved, Null is pushed instead.
        /// </summary>
        private void ReadObjectReferenceOrNumber(PdfNumber objectNumber)
        {
            while (true)
            {
                SkipWhiteSpacesAndComments();
                switch (PeekByte())
                {
                    case 43: // +
                    case 45: // -
                    case 46: // .
                    case 48: // 0
                    case 49: // 1
                    case 50: // 2
                    case 51: // 3
                    case 52: // 4
                    case 53: // 5
                    case 54: // 6
                    case 55: // 7
                    case 56: // 8
                    case 57: // 9
                        {
                            bool isInteger, isDecimalPoint;
                            PdfNumber generationNumber = ReadNumber(out isInteger, out isDecimalPoint);
                            // A number that ReadNumber flags cannot be a generation number, so
                            // both numbers are pushed as plain operands.
                            if (isInteger | isDecimalPoint)
                            {
                                operandStack.Add(objectNumber);
                                operandStack.Add(generationNumber);
                                return;
                            }

                            SkipWhiteSpacesAndComments();
                            // Both numbers are cast to PdfInteger to build the identifier once the
                            // R keyword is found.
                            if (PeekByte() == 82)
                            {
                                ReadKeyword("R", 29);
                                operandStack.Add(
                                    GetIndirectObject(new PdfIndirectObjectIdentifier(((PdfInteger)objectNumber).Value, ((PdfInteger)generationNumber).Value))
                                    ?? PdfBasicObject.Null
                                    );
                                return;
                            }

                            // Without R, the first number is final and the second becomes the
                            // candidate object number for the next pass.
                            operandStack.Add(objectNumber);
                            objectNumber = generationNumber;
                        }
                        break;

                    // A token that is not a number ends the look-ahead, and the pending number is
                    // pushed as a plain operand.
                    default:
                        operandStack.Add(objectNumber);
                        return;
                }
            }
        }

        /// <summary>
        /// Views the top count operands without removing them; calling Replace on the result pops
        /// them. With count 0 the view is empty and sits at the top.
        /// </summary>
        protected OperandCollection GetOperands(int count)
        {
            return new OperandCollection(operandStack, count);
        }

        /// <summary>
        /// Enumerates every code from codeLo to codeHi, appending the generated codes to the
        /// reader's string buffer. A null codeHi lets each byte count up to 255.
        /// </summary>
        protected PdfStringRangeEnumerator GetStringRangeEnumerator(PdfString codeLo, PdfString codeHi)
        {
            return new PdfStringRangeEnumerator(stringBuffer, codeLo, codeHi);
        }

        /// <summary>
        /// Builds a new array on each call, sorted by PdfCMapCodespaceRangeComparer. Returns null
        /// when no ranges were read.
        /// </summary>
        protected virtual ByteArraySegmentRange[] GetCodespaceRanges()
        {
            if (codespaceranges != null && codespaceranges.Count > 0)
            {
                ByteArraySegmentRange[] ranges = codespaceranges
                    .Select(item => new ByteArraySegmentRange(item.Key.Value, item.Value.Value))
                    .ToArray();

                Array.Sort(ranges, PdfCMapCodespaceRangeComparer.Instance);

                return ranges;
            }

            return null;
        }

        /// <summary>
        /// If ranges arrive before any begincmap, the list is started through BeginCMap, so an
        /// override's reset runs in that case as well.
        /// </summary>
        private void AddCodespacerange(PdfString srcCodeLo, PdfString srcCodeHi)
        {
            if (codespaceranges == null)
            {
                BeginCMap();
            }
            codespaceranges.Add(new KeyValuePair<PdfString, PdfString>(srcCodeLo, srcCodeHi));
        }

        /// <summary>
        /// References are resolved only through the file object collection; without one, every
        /// lookup yields null.
        /// </summary>
        protected sealed override PdfIndirectObject GetIndirectObject(PdfIndirectObjectIdentifier id)
        {
            return fileObjects?[id];
        }

        /// <summary>
        /// A stream object in the data ends parsing with NotSupportedException.
        /// </summary>
        protected sealed override PdfStream ReadStream(PdfDictionary dictionary)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// Accepts PostScript-style entries such as &lt;&lt; /Key value def &gt;&gt;: a def that
        /// follows an entry is consumed.
        /// </summary>
        protected sealed override PdfDictionaryEntry ReadDictionaryEntry(PdfDictionary dictionary)
        {
            PdfDictionaryEntry entry = base.ReadDictionaryEntry(dictionary);

            SkipWhiteSpacesAndComments();
            if (PeekByte() == 100)
            {
                ReadKeyword("def", 326);
            }

            return entry;
        }

        /// <summary>
        /// A window over the top of the operand stack, starting at offset. It holds no copy, so
        /// Count and the indexer see pushes made after it was created. Replace removes everything
        /// from offset upward and then pushes the results.
        /// </summary>
        [DebuggerDisplay("Count = {Count}")]
        [DebuggerTypeProxy(typeof(Collections.EnumerableDebugView<PdfBasicObject>))]
        protected struct OperandCollection : IEnumerable<PdfBasicObject>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly List<PdfBasicObject> operandStack;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly int offset;

            internal OperandCollection(List<PdfBasicObject> operandStack, int count)
            {
                this.operandStack = operandStack;
                // For example, with 5 operands on the stack and count 2, offset is 3, so index 0
                // is operandStack[3] and index 1 is the top.
                offset = this.operandStack.Count - count;
            }

            public int Count { get { return operandStack.Count - offset; } }

            public PdfBasicObject this[int index] { get { return operandStack[offset + index]; } }

            public T Get<T>(int index) where T : PdfBasicObject
            {
                return (T)this[index];
            }

            public void Replace()
            {
                operandStack.RemoveRange(offset, Count);
            }

            public void Replace(PdfBasicObject result)
            {
                operandStack.RemoveRange(offset, Count);
                operandStack.Add(result);
            }

            public void Replace(params PdfBasicObject[] results)
            {
                operandStack.RemoveRange(offset, Count);
                // Results are pushed in array order, so the last one ends up on top; dup uses this
                // to push the same object twice.
                operandStack.AddRange(results);
            }

            public IEnumerator<PdfBasicObject> GetEnumerator()
            {
                // Count is read once, so the loop bound is fixed for the whole enumeration.
                for (int i = 0, count = Count; i < count; i++)
                {
                    yield return this[i];
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Counts through byte codes from lo to hi like an odometer, each byte bounded by the
        /// matching bytes of lo and hi. For example, lo &lt;0010&gt; and hi &lt;0112&gt; yield
        /// 0010, 0011, 0012, 0110, 0111 and 0112, and then the enumeration ends.
        /// </summary>
        protected struct PdfStringRangeEnumerator : IEnumerator<PdfString>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private static readonly byte[] MaxHi = new byte[] { 255, 255, 255, 255 };

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly ByteArrayRefBuilder stringBuffer;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly ByteArraySegment lo;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly ByteArraySegment hi;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly PdfString first;

            private PdfString current;

            public PdfStringRangeEnumerator(ByteArrayRefBuilder stringBuffer, PdfString lo, PdfString hi)
            {
                this.stringBuffer = stringBuffer;
                this.lo = lo.Value;
                this.hi = hi != null ? hi.Value : new ByteArraySegment(0, this.lo.Count, MaxHi);
                this.first = lo;
                current = null;
            }

            public PdfString Current { get { return current; } }

            public bool MoveNext()
            {
                if (current != null)
                {
                    // The current code is copied into a new segment of stringBuffer and only the
                    // copy is incremented, so the string returned earlier is not changed in place.
                    ByteArraySegment byteArrayCopy = current.Value;
                    int next = byteArrayCopy.Count;
                    this.stringBuffer.EnsureCapacity(next);
                    for (int i = byteArrayCopy.Offset; i < byteArrayCopy.NextOffset; i++)
                    {
                        this.stringBuffer.AddUnsafe(byteArrayCopy.Array[i]);
                    }
                    ByteArrayRefSegment stringCopy = stringBuffer.EndSegment();
                    byteArrayCopy = stringCopy.ToByteArraySegment();
                    // Works from the last byte: a byte below its hi bound is incremented and the
                    // step ends, while a byte at its bound wraps to its lo value and the carry
                    // moves one byte left.
                    for (int i = next - 1; i >= 0; i--)
                    {
                        if (byteArrayCopy[i] < hi[i])
                        {
                            byteArrayCopy.Array[byteArrayCopy.Offset + i]++;
                            current = PdfString.Create(current.Form, stringCopy);
                            return true;
                        }
                        else
                        {
                            byteArrayCopy.Array[byteArrayCopy.Offset + i] = lo[i];
                            // A carry out of the first byte means the range is exhausted; the
                            // unused copy is removed from the buffer.
                            if (i == 0)
                            {
                                stringBuffer.RemoveLast(stringCopy);
                                return false;
                            }
                        }
                    }
                    current = PdfString.Create(current.Form, stringCopy);
                    return true;
                }
                else
                {
                    // The first call yields lo itself, without copying.
                    current = first;
                    return true;
                }
            }

            /// <summary>
            /// Restarts at lo; copies already appended to stringBuffer remain there.
            /// </summary>
            public void Reset()
            {
                current = null;
            }

            public void Dispose()
            {
            }

            object System.Collections.IEnumerator.Current { get { return Current; } }
        }
    }
}
