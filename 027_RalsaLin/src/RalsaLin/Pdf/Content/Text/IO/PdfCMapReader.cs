/*
 * Parses a CMap program, which is PostScript-like text, into a PdfCMap. Read scans tokens in a
 * loop. Literals go onto an operand stack, and keywords run as operators that take their operands
 * through OperandCollection and may push results. PostScript dictionary operators keep a
 * dictionary stack whose top receives def entries, while CMap operators record codespace ranges
 * and the usecmap parent. Subclasses hook in through ReadOperation and BeginCMap, and supply
 * IsEncodingCMap and CreateCMap, which Read calls at end of input.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;

using RalsaLin.Binary;
using RalsaLin.Collections;
using RalsaLin.IO;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;
using RalsaLin.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Pdf.Content.Text.IO
{
	internal abstract class PdfCMapReader
		: PdfReader
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly ByteArrayRefBuilder stringBuffer;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfFileObjectCollection fileObjects;

		/// <summary>
		/// The stream is wrapped for forward-only reading. A seekable stream's length sizes the
		/// settings' buffer, and -1 marks an unknown length. A non-null useCMap wins over any
		/// usecmap operator in the text, and a null fileObjects makes every reference resolve to
		/// null.
		/// </summary>
		protected PdfCMapReader(Stream stream, PdfCMap useCMap, PdfFileObjectCollection fileObjects)
			: base(new NonSeekableByteStreamReader(stream, true), new PdfCMapReaderSettings(stream.CanSeek ? Convert.ToInt32(stream.Length) : -1))
		{
			this.stringBuffer = Settings.stringBuffer;
			this.UseCMap = useCMap;
			this.fileObjects = fileObjects;
		}

		protected PdfCMap UseCMap
		{
			get;
			private set;
		}

		/// <summary>
		/// Set by endcmap to the dictionary on top of the dictionary stack at that moment; it stays
		/// null if endcmap never appears.
		/// </summary>
		protected PdfDictionary CMapDictionary
		{
			get;
			private set;
		}

		/// <summary>
		/// Literals are appended at the end, and operators take their operands from the end via
		/// GetOperands.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly List<PdfBasicObject> operandStack = new List<PdfBasicObject>();

		protected int OperandStackCount
		{
			get
			{
				return this.operandStack.Count;
			}
		}

		/// <summary>
		/// begin pushes and end pops; def, currentdict and endcmap use the last element, so they
		/// need at least one dictionary here.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly List<PdfDictionary> dictionaryStack = new List<PdfDictionary>();

		protected virtual void ReadOperation(string @operator)
		{
			switch (@operator)
			{
				case "begincmap":
					// In non-strict mode, a begincmap with no enclosing dict begin gets a 12-entry
					// dictionary, so later def operators and endcmap have a target.
					if (Settings.isNotStrict && this.dictionaryStack.Count == 0)
					{
						this.dictionaryStack.Add(PdfDictionary.Create(12));
					}

					this.BeginCMap();
					break;
				case "endcmap":
					// The dictionary is read but not popped; the end operators that follow pop it.
					this.CMapDictionary = this.dictionaryStack[this.dictionaryStack.Count - 1];
					break;
				case "begincodespacerange":
					{
						OperandCollection operands = this.GetOperands(1);
						// The count is kept because endcodespacerange needs it to know how many
						// strings were pushed; for example, 2 begincodespacerange means four
						// strings follow.
						this.codespacerangeCount = operands.Get<PdfInteger>(0).Value;
						operands.Replace();
					}
					break;
				case "endcodespacerange":
					{
						// Operands come in lo/hi pairs in push order, so pair k sits at indices 2k
						// and 2k+1 of the view.
						OperandCollection operands = this.GetOperands(this.codespacerangeCount * 2);
						for (int k = 0, i = 0; k < this.codespacerangeCount; k++, i += 2)
						{
							this.AddCodespacerange(operands.Get<PdfString>(i), operands.Get<PdfString>(i + 1));
						}

						operands.Replace();
						this.codespacerangeCount = -1;
					}
					break;
				case "usecmap":
					{
						OperandCollection operands = this.GetOperands(1);
						PdfName namePrimitive = operands.Get<PdfName>(0);
						// A CMap given to the constructor takes priority. Otherwise the name is
						// looked up among the predefined encoding or ToUnicode CMaps, depending on
						// IsEncodingCMap.
						if (this.UseCMap == null)
						{
							this.UseCMap = this.IsEncodingCMap
								? (PdfCMap)PdfEncodingCMaps.GetCMap(PdfEnum.GetEnum<PdfPredefinedEncodingCMapName>(namePrimitive).Value)
								: (PdfCMap)PdfToUnicodeCMaps.GetCMap(PdfEnum.GetEnum<PdfPredefinedToUnicodeCMapName>(namePrimitive).Value);
						}

						operands.Replace();
					}
					break;
				// These operators are consumed only to pop their operand counts and keep the stack
				// balanced; the values are discarded.
				case "usefont":
					{
						OperandCollection operands = this.GetOperands(1);
						operands.Replace();
					}
					break;
				case "beginrearrangedfont":
					{
						OperandCollection operands = this.GetOperands(2);
						operands.Replace();
					}
					break;
				case "beginusematrix":
					{
						OperandCollection operands = this.GetOperands(1);
						operands.Replace();
					}
					break;
				case "endusematrix":
					{
						OperandCollection operands = this.GetOperands(1);
						operands.Replace();
					}
					break;
				case "endrearrangedfont":
					break;
				default:
					this.ReadPostScriptOperation(@operator);
					break;
			}
		}

		/// <summary>
		/// Starts a fresh range list. AddCodespacerange also calls this lazily when ranges arrive
		/// without a preceding begincmap.
		/// </summary>
		protected virtual void BeginCMap()
		{
			this.codespaceranges = new List<KeyValuePair<PdfString, PdfString>>();
		}

		private void ReadPostScriptOperation(string @operator)
		{
			switch (@operator)
			{
				case "begin":
					{
						OperandCollection operands = this.GetOperands(1);
						this.dictionaryStack.Add(operands.Get<PdfDictionary>(0));
						operands.Replace();
					}
					break;
				case "currentdict":
					{
						OperandCollection operands = this.GetOperands(0);
						operands.Replace(this.dictionaryStack[this.dictionaryStack.Count - 1]);
					}
					break;
				// Pops the key and the value (the key was pushed first) and stores the value in
				// the top dictionary; /Registry (Adobe) def sets Registry there.
				case "def":
					{
						OperandCollection operands = this.GetOperands(2);
						this.dictionaryStack[this.dictionaryStack.Count - 1][operands.Get<PdfName>(0)] = operands[1];
						operands.Replace();
					}
					break;
				// Of key, instance and category, only the middle operand survives. In CMapName
				// currentdict /CMap defineresource pop, the trailing pop then removes it.
				case "defineresource":
					{
						OperandCollection operands = this.GetOperands(3);
						var value = operands[1];
						operands.Replace(value);
					}
					break;
				case "dict":
					{
						OperandCollection operands = this.GetOperands(1);
						operands.Replace(PdfDictionary.Create(operands.Get<PdfInteger>(0).Value));
					}
					break;
				case "dup":
					{
						OperandCollection operands = this.GetOperands(1);
						var value = operands[0];
						operands.Replace(value, value);
					}
					break;
				case "end":
					this.dictionaryStack.RemoveAt(this.dictionaryStack.Count - 1);
					break;
				// No lookup is done: the two operands become an empty dictionary, so that /CIDInit
				// /ProcSet findresource begin still has a dictionary to push.
				case "findresource":
					{
						OperandCollection operands = this.GetOperands(2);
						operands.Replace(PdfDictionary.Create());
					}
					break;
				case "pop":
					{
						OperandCollection operands = this.GetOperands(1);
						operands.Replace();
					}
					break;
				default:
					// Non-strict mode also accepts the short form currentdic for currentdict.
					if (Settings.isNotStrict && @operator == "currentdic")
					{
						OperandCollection operands = this.GetOperands(0);
						operands.Replace(this.dictionaryStack[this.dictionaryStack.Count - 1]);
					}
					else if (@operator.Length > 0 && char.IsUpper(@operator[0]))
					{
						// A bare word starting with an uppercase letter, such as CMapName, becomes
						// a name operand. Any other unknown operator is ignored and leaves the
						// stack untouched.
						this.operandStack.Add(PdfName.Create(@operator));
					}
					break;
			}
		}

		/// <summary>
		/// Words starting with t, f or n are read as keywords first, so true, false and null become
		/// operands while other words still reach ReadOperation.
		/// </summary>
		public PdfCMap Read()
		{
			while (true)
			{
				SkipWhiteSpacesAndComments();
				switch (PeekByte())
				{
					case -1:
						this.Settings.TrimBuffers();
						return this.CreateCMap();
					case (int)'t':
						{
							string keyword = ReadKeyword();
							if (keyword == "true")
							{
								this.operandStack.Add(PdfBoolean.True);
							}
							else
							{
								this.ReadOperation(keyword);
							}
						}
						break;
					case (int)'f':
						{
							string keyword = ReadKeyword();
							if (keyword == "false")
							{
								this.operandStack.Add(PdfBoolean.False);
							}
							else
							{
								this.ReadOperation(keyword);
							}
						}
						break;
					case (int)'n':
						{
							string keyword = ReadKeyword();
							if (keyword == "null")
							{
								this.operandStack.Add(PdfBasicObject.Null);
							}
							else
							{
								this.ReadOperation(keyword);
							}
						}
						break;
					default:
						{
							// A delimiter or a number start begins an operand; any other byte
							// begins an operator keyword.
							if (PdfCharInfo.IsNotRegular(PeekByte())
								|| PdfCharInfo.IsNumberStart(PeekByte()))
							{ this.FillOperandStack(); }
							else
							{
								this.ReadOperation(ReadKeyword());
							}
						}
						break;
				}
			}
		}

		/// <summary>
		/// When ReadNumber reports neither flag, the number may begin an objnum gen R reference, so
		/// ReadObjectReferenceOrNumber continues. Otherwise the number is pushed as it is.
		/// </summary>
		private void FillOperandStack()
		{
			SkipWhiteSpacesAndComments();
			switch (PeekByte())
			{
				case (int)'+':
				case (int)'-':
				case (int)'.':
				case (int)'0':
				case (int)'1':
				case (int)'2':
				case (int)'3':
				case (int)'4':
				case (int)'5':
				case (int)'6':
				case (int)'7':
				case (int)'8':
				case (int)'9':
					PdfNumber number = this.ReadNumber(out bool possibleIndirectReference, out bool reversed);
					if (possibleIndirectReference || reversed)
					{
						this.operandStack.Add(number);
					}
					else
					{
						this.ReadObjectReferenceOrNumber(number);
					}
					break;
				default:
					this.operandStack.Add(this.ReadObject(false));
					break;
			}
		}

		/// <summary>
		/// 5 0 R pushes the resolved object, or Null if none is found. For 1 2 3 R, the 1 is pushed
		/// and 2 3 R is resolved, because each number not followed by R is pushed and the next one
		/// becomes the candidate. A number followed by a non-number is pushed alone.
		/// </summary>
		private void ReadObjectReferenceOrNumber(PdfNumber objectNumber)
		{
			while (true)
			{
				SkipWhiteSpacesAndComments();
				switch (PeekByte())
				{
					case (int)'+':
					case (int)'-':
					case (int)'.':
					case (int)'0':
					case (int)'1':
					case (int)'2':
					case (int)'3':
					case (int)'4':
					case (int)'5':
					case (int)'6':
					case (int)'7':
					case (int)'8':
					case (int)'9':
						PdfNumber objectGeneration = this.ReadNumber(out bool possibleIndirectReference, out bool reversed);
						if (possibleIndirectReference || reversed)
						{
							this.operandStack.Add(objectNumber);
							this.operandStack.Add(objectGeneration);
						}
						else
						{
							SkipWhiteSpacesAndComments();
							if (PeekByte() == (int)'R')
							{
								ReadKeyword("R", 29);

								this.operandStack.Add(
									GetIndirectObject(new PdfIndirectObjectIdentifier(((PdfInteger)objectNumber).Value, ((PdfInteger)objectGeneration).Value))
									?? PdfBasicObject.Null);
							}
							else
							{
								this.operandStack.Add(objectNumber);
								objectNumber = objectGeneration;
								continue;
							}
						}
						break;
					default:
						this.operandStack.Add(objectNumber);
						break;
				}
				break;
			}
		}

		/// <summary>
		/// Returns a view of the top count operands without removing them; the caller pops them
		/// through a Replace overload.
		/// </summary>
		protected OperandCollection GetOperands(int count)
		{
			return new OperandCollection(this.operandStack, count);
		}

		protected PdfStringRangeEnumerator GetStringRangeEnumerator(PdfString codeLo, PdfString codeHi)
		{
			return new PdfStringRangeEnumerator(this.stringBuffer, codeLo, codeHi);
		}

		/// <summary>
		/// Returns null rather than an empty array when no range was recorded; otherwise the ranges
		/// come back sorted by PdfCMapCodespaceRangeComparer.
		/// </summary>
		protected virtual ByteArraySegmentRange[] GetCodespaceRanges()
		{
			if (this.codespaceranges != null && this.codespaceranges.Count > 0)
			{
				var codespaceRanges = this.codespaceranges.Select(item => new ByteArraySegmentRange(item.Key.Value, item.Value.Value)).ToArray();
				Array.Sort(codespaceRanges, PdfCMapCodespaceRangeComparer.Instance);
				return codespaceRanges;
			}
			return null;
		}

		/// <summary>
		/// Holds -1 outside a codespace range block, and the begincodespacerange count until
		/// endcodespacerange consumes it.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int codespacerangeCount = -1;

		private void AddCodespacerange(PdfString srcCodeLo, PdfString srcCodeHi)
		{
			if (this.codespaceranges == null)
			{
				this.BeginCMap();
			}

			this.codespaceranges.Add(new KeyValuePair<PdfString, PdfString>(srcCodeLo, srcCodeHi));
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private List<KeyValuePair<PdfString, PdfString>> codespaceranges;

		/// <summary>
		/// True makes usecmap names resolve among the predefined encoding CMaps, and false among
		/// the ToUnicode CMaps.
		/// </summary>
		protected abstract bool IsEncodingCMap
		{
			get;
		}

		protected abstract PdfCMap CreateCMap();

		/// <summary>
		/// With no collection this yields null, which ReadObjectReferenceOrNumber turns into
		/// PdfBasicObject.Null.
		/// </summary>
		protected sealed override PdfIndirectObject GetIndirectObject(PdfIndirectObjectIdentifier id)
		{
			return this.fileObjects?[id];
		}

		protected sealed override PdfStream ReadStream(PdfDictionary dictionary)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// After each entry, a def keyword is consumed if the next byte is d, so PostScript-style
		/// /Key value def entries inside a dictionary still parse.
		/// </summary>
		protected sealed override PdfDictionaryEntry ReadDictionaryEntry(PdfDictionary dictionary)
		{
			var result = base.ReadDictionaryEntry(dictionary);
			this.SkipWhiteSpacesAndComments();
			if (this.PeekByte() == (int)'d') ReadKeyword("def", 326);

			return result;
		}

		/// <summary>
		/// The view is fixed by the offset taken at creation, and index 0 is the deepest operand
		/// taken, the first pushed. The stack must hold at least count items, or the offset is
		/// negative and indexing or Replace throws.
		/// </summary>
		[DebuggerDisplay("Count = {Count}")]
		[DebuggerTypeProxy(typeof(EnumerableDebugView<PdfBasicObject>))]
		protected struct OperandCollection : IEnumerable<PdfBasicObject>
		{
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly List<PdfBasicObject> operandStack;

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly int offset;

			internal OperandCollection(List<PdfBasicObject> operandStack, int count)
			{
				this.operandStack = operandStack;
				this.offset = this.operandStack.Count - count;
			}

			public int Count
			{
				get
				{
					return this.operandStack.Count - this.offset;
				}
			}

			public PdfBasicObject this[int index]
			{
				get
				{
					return this.operandStack[this.offset + index];
				}
			}

			public T Get<T>(int index) where T : PdfBasicObject
			{
				return (T)this[index];
			}

			/// <summary>
			/// Pops the viewed operands; the other overloads then push the operator's results in
			/// their place.
			/// </summary>
			public void Replace()
			{
				this.operandStack.RemoveRange(this.offset, this.Count);
			}

			public void Replace(PdfBasicObject result)
			{
				this.operandStack.RemoveRange(this.offset, this.Count);
				this.operandStack.Add(result);
			}

			public void Replace(params PdfBasicObject[] results)
			{
				this.operandStack.RemoveRange(this.offset, this.Count);
				this.operandStack.AddRange(results);
			}

			public IEnumerator<PdfBasicObject> GetEnumerator()
			{
				int count = this.Count;
				for (int i = 0; i < count; i++)
				{
					yield return this[i];
				}
			}

			IEnumerator IEnumerable.GetEnumerator()
			{ return this.GetEnumerator(); }
		}

		/// <summary>
		/// Works like an odometer: each byte runs from lo[i] to hi[i], with the last byte fastest.
		/// For lo &lt;0010&gt; and hi &lt;0111&gt;, the codes are 0010, 0011, 0110 and 0111.
		/// </summary>
		protected struct PdfStringRangeEnumerator : IEnumerator<PdfString>
		{
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly ByteArrayRefBuilder stringBuffer;

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly ByteArraySegment lo;

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly ByteArraySegment hi;

			/// <summary>
			/// Bound used when hi is null, cut to lo's length, so every byte of a code up to four
			/// bytes long may reach 0xFF.
			/// </summary>
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private static readonly byte[] MaxHi = new byte[] { 0xFF, 0xFF, 0xFF, 0xFF };

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly PdfString first;

			private PdfString current;

			public PdfStringRangeEnumerator(
				ByteArrayRefBuilder stringBuffer,
				PdfString lo,
				PdfString hi)
			{
				this.stringBuffer = stringBuffer;
				this.lo = lo.Value;
				this.hi = hi != null ? hi.Value : new ByteArraySegment(0, this.lo.Count, PdfStringRangeEnumerator.MaxHi);
				this.first = lo;
				this.current = null;
			}

			public PdfString Current
			{
				get
				{
					return this.current;
				}
			}

			/// <summary>
			/// The first call yields lo. Later calls copy Current into a new stringBuffer segment
			/// and work on that copy from the last byte. A byte below hi[i] is incremented, while a
			/// byte at hi[i] wraps to lo[i] and carries left. A carry out of byte 0 ends the range,
			/// so the unused segment is removed and false is returned.
			/// </summary>
			public bool MoveNext()
			{
				if (this.current != null)
				{
					ByteArraySegment value = this.current.Value;
					int count = value.Count;
					this.stringBuffer.EnsureCapacity(count);
					for (int i = value.Offset; i < value.NextOffset; i++)
					{
						this.stringBuffer.AddUnsafe(value.Array[i]);
					}

					ByteArrayRefSegment segment = this.stringBuffer.EndSegment();
					value = segment.ToByteArraySegment();
					for (int i = count - 1; i >= 0; i--)
					{
						if (value[i] < this.hi[i])
						{
							value.Array[value.Offset + i]++;
							this.current = PdfString.Create(this.current.Form, segment);
							return true;
						}
						else
						{
							value.Array[value.Offset + i] = this.lo[i];
							if (i == 0)
							{
								this.stringBuffer.RemoveLast(segment);
								return false;
							}
						}
					}
					this.current = PdfString.Create(this.current.Form, segment);
					return true;
				}
				else
				{
					this.current = this.first;
					return true;
				}
			}

			/// <summary>
			/// The next MoveNext starts again from lo.
			/// </summary>
			public void Reset()
			{
				this.current = null;
			}

			public void Dispose()
			{
				// Nothing to do.
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{ return this.Current; }
			}
		}
	}

	/// <summary>
	/// When the stream length is known and positive, the second buffer is presized to it, capped at
	/// 65,536 bytes.
	/// </summary>
	internal sealed class PdfCMapReaderSettings : PdfReaderSettings
	{
		internal PdfCMapReaderSettings(int cMapStreamLength)
			: base(new ByteArrayRefBuilder(), cMapStreamLength > 0 ? new ByteArrayRefBuilder(Math.Min(cMapStreamLength, 65_536), 0.9) : new ByteArrayRefBuilder(), true, true, false, true, false, null)
		{ }
	}
}
