/*
 * Evaluates IF and COMPARE fields whose instruction is a sequence of inlines rather than plain
 * text. The instruction inlines are copied and flattened into one string, in which text is kept
 * and each other inline becomes a placeholder tag, and ConditionalFieldInfo parses that string.
 * The parsed parts are then matched back against the inlines, so each expression and result
 * receives its actual inlines, split wherever a part boundary falls inside a run. The raw text of
 * the two expressions is compared, and the operator picks either the IF result or the COMPARE
 * output 1 or 0. All working state is kept in instance fields, which each resolution overwrites,
 * and the categorizing step must run before the comparison.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Globalization;
using RalsaLin.Document.StyleImplementation;

namespace RalsaLin.Document.Fields
{
	internal class ConditionalFieldResolver
	{
		/// <summary>
		/// Placeholder that stands in the flattened instruction for any non-text inline. The
		/// matching step recognizes it again to hand that inline to the right part.
		/// </summary>
		internal const string OtherInlineTag = "[other-inline-type]";
		private readonly Field field;
		private List<Inline> inputInlines;
		private List<Inline> firstExpression;
		private List<Inline> secondExpression;
		private List<Inline> trueResult;
		private List<Inline> falseResult;
		/// <summary>
		/// Cursor of the matching walk: lookingForList holds the nine segments still to consume,
		/// index and lookingFor give the current segment, and currentInline with
		/// currentInlineContent give the front inline of inputInlines and the part of its text not
		/// yet consumed.
		/// </summary>
		private string[] lookingForList;
		private int index;
		private string lookingFor;
		private string currentInlineContent;
		private Inline currentInline;
		internal string Instruction;
		internal ConditionalFieldInfo Info;

		public ConditionalFieldResolver(Field field) { this.field = field; }

		/// <summary>
		/// Distributes the non-text inlines of the instruction among the expressions and results,
		/// according to how many times the OtherInlineTag occurs in each of them.
		/// </summary>
		/// <returns>true if the instruction contains other inlines, and false otherwise.</returns>
		internal bool CategorizeOtherInstructionInlines(out List<Inline> firstExpression, out List<Inline> secondExpression, out List<Inline> trueResult, out List<Inline> falseResult)
		{
			firstExpression = new List<Inline>();
			secondExpression = new List<Inline>();
			trueResult = new List<Inline>();
			falseResult = new List<Inline>();

			// Nested fields are not updated here, because updateInternalFields is false.
			inputInlines = this.field.InstructionInlines.ToList();
			Instruction = CreateInstruction(updateInternalFields: false);
			// With no non-text inline there is nothing to distribute, so the output lists stay
			// empty.
			if (!Instruction.Contains(OtherInlineTag))
			{
				return false;
			}

			Info = (field.FieldType == FieldType.If) ? ConditionalFieldInfo.ParseIf(Instruction) :
				ConditionalFieldInfo.ParseCompare(Instruction);
			if (Info == null)
			{
				return false;
			}

			// CreateInstruction has already removed control characters and field ends, so this
			// filter leaves exactly the inlines that became tags, in their order.
			var itemsAfterTextRunsRemoved = inputInlines.Where(
				(inline) => inline.ElementType != ElementType.Run && inline.ElementType != ElementType.SpecialCharacter).ToList();

			string[] separator = {OtherInlineTag};

			// Tags are handed out in document order, so the parts must be processed in the order
			// first expression, second expression, then the arguments. Each call removes the
			// inlines it takes from the front of the shared list.
			FindOtherInlines(separator, Info.Expression1, itemsAfterTextRunsRemoved, firstExpression);
			FindOtherInlines(separator, Info.Expression2, itemsAfterTextRunsRemoved, secondExpression);

			if (field.FieldType == FieldType.If)
			{
				FindOtherInlines(separator, Info.FieldArgument1, itemsAfterTextRunsRemoved, trueResult);
				FindOtherInlines(separator, Info.FieldArgument2, itemsAfterTextRunsRemoved, falseResult);
			}

			return true;
		}

		private void FindOtherInlines(string[] separator, string sourceText, List<Inline> source, List<Inline> target)
		{
			// Splitting on the tag yields one more piece than there are tags. For example,
			// [tag]x[tag] splits into three pieces, so two inlines move from the front of source
			// to target.
			for (var i = sourceText.Split(separator, StringSplitOptions.None).Count() - 1; i > 0; i--)
			{
				target.Add(source[0]);
				source.RemoveAt(0);
			}
		}

		/// <summary>
		/// Resolves the field instruction { IF Expression1 FieldOperator Expression2 FieldArgument1 FieldArgument2 }
		/// for later rendering.</summary>
		/// <returns>the first or second field argument based on the calculated result of Expression1 and Expression2.
		/// On failure, an empty list is returned.</returns>
		internal IEnumerable<Inline> ResolveIf()
		{
			// Each resolution starts from a fresh copy, because the matching walk removes inlines
			// from inputInlines as it consumes them.
			inputInlines = this.field.InstructionInlines.ToList();
			// With the default argument, nested fields are updated while the string is built, so
			// their results are current when the expressions are read.
			Instruction = CreateInstruction();
			Info = ConditionalFieldInfo.ParseIf(Instruction);

			if (!CategorizeInstructionInlines())
			{
				return new List<Inline>();
			}

			return CalculateResult() ? trueResult : falseResult;
		}

		/// <summary>
		/// Resolves the field instruction { COMPARE Expression1 FieldOperator Expression2 }
		/// for later rendering.
		/// </summary>
		/// <returns>the rendered output as a <see cref="Run"/>.</returns>
		internal IEnumerable<Inline> ResolveCompare()
		{
			// This method is an iterator, so none of this work runs until the result is
			// enumerated.
			inputInlines = this.field.InstructionInlines.ToList();
			Instruction = CreateInstruction(); ;
			Info = ConditionalFieldInfo.ParseCompare(Instruction);

			// A parse or split failure gives 0, the same output as a false comparison.
			var outputText = (!CategorizeInstructionInlines() || !CalculateResult()) ? "0" : "1";
			yield return new Run(this.field.Document, outputText) { CharacterFormat = this.field.GetResultFormat() };
		}

		private bool CalculateResult()
		{
			string firstResult = GetRawExpression(firstExpression);
			string secondResult = GetRawExpression(secondExpression);
			int? comparison = default(int?);
			// Both texts must parse as the same kind for a numeric or date comparison. Otherwise
			// the next kind is tried, and an ordinal string comparison comes last. For 10 and 9
			// the integer step gives 1, so > is true, whereas an ordinal comparison would put 10
			// before 9.
			if (!TryResolveAsInt(firstResult, secondResult, out comparison) &&
				!TryResolveAsDouble(firstResult, secondResult, out comparison) &&
				!TryResolveAsDateTime(firstResult, secondResult, out comparison))
			{
				// An ordinal comparison uses character codes, so it is case sensitive and
				// independent of culture.
				comparison = string.Compare(firstResult, secondResult, StringComparison.Ordinal);
			}

			switch (Info.FieldOperator)
			{
				case "=":
					return comparison == 0;
				case "<>":
					return comparison != 0;
				case "<":
					return comparison < 0;
				case "<=":
					return comparison <= 0;
				case ">":
					return comparison > 0;
				case ">=":
					return comparison >= 0;
				default:
					// The code should never reach here.
					throw new InvalidOperationException();
			}
		}

		private bool TryResolveAsInt(string firstExpression, string secondExpression, out int? result)
		{
			int firstResultAsInt;
			int secondResultAsInt;

			if (int.TryParse(firstExpression, out firstResultAsInt) &&
				int.TryParse(secondExpression, out secondResultAsInt))
			{
				// The operator switch uses only the sign of this difference.
				result = firstResultAsInt - secondResultAsInt;
				return true;
			}

			result = default(int?);
			return false;
		}

		private bool TryResolveAsDouble(string firstExpression, string secondExpression, out int? result)
		{
			double firstResultAsDouble;
			double secondResultAsDouble;

			if (double.TryParse(firstExpression, NumberStyles.Float, CultureInfo.CurrentCulture, out firstResultAsDouble) &&
				double.TryParse(secondExpression, NumberStyles.Float, CultureInfo.CurrentCulture, out secondResultAsDouble))
			{
				// Emulates how Word handles comparing doubles for equality.
				// A difference of less than .001% is considered equal.
				double doubleDifference = Math.Abs(secondResultAsDouble * 0.00001);

 				if (Math.Abs(firstResultAsDouble - secondResultAsDouble) > doubleDifference)
				{
					result = firstResultAsDouble < secondResultAsDouble ? -1 : 1;
					return true;
				}

				result = 0;
				return true;
			}

			result = default(int?);
			return false;
		}

		private bool TryResolveAsDateTime(string firstExpression, string secondExpression, out int? result)
		{
			DateTime firstResultAsDateTime;
			DateTime secondResultAsDateTime;

			// Parsing uses the current culture, so which date formats are accepted depends on it.
			if (DateTime.TryParse(firstExpression, out firstResultAsDateTime) &&
				DateTime.TryParse(secondExpression, out secondResultAsDateTime))
			{
				long comparison = firstResultAsDateTime.Subtract(secondResultAsDateTime).Ticks;
				// The tick difference is reduced to -1, 0 or 1, because the long difference cannot
				// be returned as an int.
				result = comparison == 0 ? 0 : comparison < 0 ? -1 : 1;
				return true;
			}
			result = default(int?);
			return false;
		}

		/// <summary>
		/// Text inlines add their content. A nested field adds the raw text of its result inlines,
		/// recursively, and not its instruction.
		/// </summary>
		private string GetRawExpression(IList<Inline> input)
		{
			var result = "";
			foreach (var inline in input)
			{
				if (inline.ElementType == ElementType.Field)
				{
					var subField = inline as Field;
					if (subField != null)
					{
						result += GetRawExpression(subField.ResultInlines);
					}
				}
				else
				{
					result += inline.Content?.ToString();
				}
			}
			return result;
		}

		/// <summary>
		/// Splits the input inlines among the expressions and results by consuming the
		/// instruction text segment by segment: leading spaces and quotes, the first expression,
		/// the operator, the second expression and, for IF fields, the two field arguments.
		/// </summary>
		/// <returns>true if the split operation is successful, and false otherwise.</returns>
		private bool CategorizeInstructionInlines()
		{
			if (Info == null)
			{
				return false;
			}

			trueResult = new List<Inline>();
			falseResult = new List<Inline>();
			firstExpression = new List<Inline>();
			secondExpression = new List<Inline>();

			index = 0;
			currentInlineContent = "";
			currentInline = null;

			// Even positions hold separators that are consumed and discarded: leading spaces, the
			// operator with its surrounding spaces, and the quote characters the parser stripped.
			// Odd positions hold the parts whose inlines are captured, as GetOutputList maps them.
			// Empty entries are skipped, and each entry shrinks as text is consumed.
			lookingForList = new [] {
				Info.PreExp1Spaces + QuoteIf(Info.Exp1Quoted), Info.Expression1, 
				QuoteIf(Info.Exp1Quoted) + Info.PreOprSpaces + Info.FieldOperator + Info.PreExp2Spaces + QuoteIf(Info.Exp2Quoted), Info.Expression2,
				QuoteIf(Info.Exp2Quoted) + Info.PreArg1Spaces + QuoteIf(Info.Arg1Quoted), Info.FieldArgument1, 
				QuoteIf(Info.Arg1Quoted) + Info.PreArg2Spaces + QuoteIf(Info.Arg2Quoted), Info.FieldArgument2,
				QuoteIf(Info.Arg2Quoted)
			};
			lookingFor = lookingForList[index];

			var prevIndex = -1;
			var prevInputCount = -1;
			Inline prevInline = null;
			var prevCurrentInlineContent = "";
			var prevLookingFor = "";

			// Each pass consumes text from the front of the current inline against the current
			// entry. An inline is removed only once all its remaining text or its tag has been
			// consumed, so one run can be split across two parts.
			while (inputInlines.Count > 0)
			{
				if (string.IsNullOrEmpty(currentInlineContent))
				{
					currentInline = inputInlines[0];
					currentInlineContent = currentInline.Content.ToString();
				}

				// Once every entry has been consumed, any inlines still left are ignored and the
				// split counts as successful.
				while (string.IsNullOrEmpty(lookingFor))
				{
					if(++index >= lookingForList.Length)
					{
						return true;
					}

					lookingFor = lookingForList[index];
				}

				var outputList = GetOutputList();

				switch (currentInline.ElementType)
				{
					case ElementType.Run:
					case ElementType.SpecialCharacter:
						if (ParseTextContent(outputList))
						{
							continue;
						}
						break;
					default:
						if (ParseOtherContent(outputList))
						{
							continue;
						}
						break;
				}

				// A pass that consumed nothing leaves every tracked value unchanged. Seeing the
				// same state twice in a row means the inlines do not fit the parsed instruction,
				// and returning here stops the loop from running forever.
				if (prevIndex > -1 && prevIndex == index && prevInline == currentInline && prevCurrentInlineContent == currentInlineContent &&
					prevLookingFor == lookingFor && prevInputCount > -1 && prevInputCount == inputInlines.Count)
				{
					return false;
				}

				prevIndex = index;
				prevInline = currentInline;
				prevCurrentInlineContent = currentInlineContent;
				prevLookingFor = lookingFor;
				prevInputCount = inputInlines.Count;
			}

			// Running out of inlines before every entry has been consumed is also treated as
			// success.
			return true;
		}

		private List<Inline> GetOutputList()
		{
			switch (index)
			{
				case 1:
					return firstExpression;
				case 3:
					return secondExpression;
				case 5:
					return trueResult;
				case 7:
					return falseResult;
				default:
					return null;
			}
		}

		private bool ParseTextContent(List<Inline> output)
		{
			// In the first case, the remaining text of the inline fits inside the entry. The whole
			// remainder goes to the current part, and the entry is shortened by its length. For
			// the entry abc and a run with the text ab, the run is copied and the entry becomes c.
			if (lookingFor.Contains(currentInlineContent))
			{
				if (output != null)
				{
					// An inline that has not been cut is cloned whole. A run already cut at its
					// front is cloned with only the text that remains.
					if (currentInline.Content.ToString() == currentInlineContent)
					{
						output.Add(currentInline.Clone(true));
					}
					else
					{
						var run = currentInline as Run;
						if (run != null)
						{
							var content = run.Clone();
							content.Text = currentInlineContent;
							output.Add(content);
						}
						else
						{
							var specialCharacter = currentInline as SpecialCharacter;
							if (specialCharacter != null)
							{
								output.Add(specialCharacter.Clone());
							}
						}
					}
				}

				lookingFor = lookingForList[index] = lookingFor.Substring(currentInlineContent.Length);
				currentInlineContent = "";
				inputInlines.RemoveAt(0);
				return true;
			}

			// In the second case, the inline holds more text than the entry needs. Only the
			// entry's text is copied, the rest stays pending for the next entry, and the inline is
			// not removed yet. With the entry a and a run with the text a = 5, a run with the text
			// a is copied and " = 5" stays pending.
			if (currentInlineContent.StartsWith(lookingFor))
			{
				if (output != null)
				{
					var run = currentInline as Run;
					if (run != null)
					{
						var content = run.Clone();
						content.Text = lookingFor;
						output.Add(content);
					}
				}

				currentInlineContent = currentInlineContent.Substring(lookingFor.Length);
				lookingFor = "";
				return true;
			}

			return false;
		}

		private bool ParseOtherContent(List<Inline> output)
		{
			// A non-text inline is accepted only where the entry expects a tag next. A nested
			// field with results is replaced by its flattened results, and any other inline is
			// cloned.
			if (lookingFor.StartsWith(OtherInlineTag))
			{
				if (output != null)
				{
					var field = currentInline as Field;
					if (field != null && field.ResultInlines.Count > 0)
						output.AddRange(GetFieldResults(field));
					else
						output.Add(currentInline.Clone(true));
				}

				lookingFor = lookingForList[index] = lookingFor.Substring(OtherInlineTag.Length);
				currentInlineContent = "";
				inputInlines.RemoveAt(0);
				return true;
			}

			return false;
		}

		/// <summary>
		/// Creates a string in which the inline contents are concatenated to one another with the exception 
		/// of other inlines, which are replaced with the OtherInlineTag.
		/// </summary>
		internal string CreateInstruction(bool updateInternalFields = true)
		{
			// Removed elements are dropped from inputInlines itself, so the list stays aligned
			// with the tags in this string, which the matching walk relies on.
			var result = new StringBuilder();
			for (var i = 0; i < inputInlines.Count; i++)
			{
				var inline = inputInlines[i];
				switch (inline.ElementType)
				{
					// Remove superfluous inlines.
					case ElementType.ControlChar:
					case ElementType.FieldEnd:
					{
						// Do not increment the iterator since
						// the next element will be one of the 
						// removed.
						inputInlines.RemoveAt(i);
						i--;
						break;
					}
					// Concatenate text into the instruction string.
					case ElementType.Run:
					case ElementType.SpecialCharacter:
					{
						result.Append(inline.Content);
						break;
					}
					default:
					{
						// Resolve other inlines when possible.
						result.Append(OtherInlineTag);

						var subField = inline as Field;
						if (subField != null && updateInternalFields)
						{
							// The nested field is updated first so it has current result inlines,
							// which GetRawExpression and GetFieldResults later read.
							subField.Update();
						}
						break;
					}
				}
			}
			return result.ToString();
		}
		
		/// <summary>
		/// Flattens nested fields depth first and yields clones of the leaf inlines of their
		/// results. A nested field without results is yielded as a clone of itself.
		/// </summary>
		private IEnumerable<Inline> GetFieldResults(Field field)
		{
			foreach (var inline in field.ResultInlines)
			{
				if (inline.ElementType == ElementType.Field)
				{
					var childField = inline as Field;
					if (childField != null && childField.ResultInlines.Count > 0)
					{
						foreach (var child in GetFieldResults(childField))
							yield return child;
						continue;
					}
				}

				var content = inline.Clone(true);
				// Results of a field other than IF take on that field's character formatting. A
				// frozen format is replaced by a clone before merging, so the shared frozen object
				// is not changed.
				if (field.FieldType != FieldType.If)
				{
					var format = content as IFormatProvider<CharacterFormatData>;
					if (format != null)
					{
						if (format.Item.IsFrozen)
						{
							format.Item = format.Item.Clone();
						}
						format.Item.Merge(field.CharacterFormat.Data);
					}
				}

				yield return content;
			}
		}

		/// <summary>
		/// Gives back the quote character the parser stripped, or an empty string for an unquoted
		/// part.
		/// </summary>
		private string QuoteIf(bool quote)
		{
			return quote ? "\"" : "";
		}
	}
}
