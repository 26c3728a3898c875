/*
 * Holds the typed style commands gathered while reading one HTML node, plus a name and a
 * PositionChanged flag copied from the reader position. HtmlReader keeps these in an ordered list,
 * appending one per node. It searches that list by command type and truncates it when elements
 * end.
 */
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document.Html
{
	internal sealed class HtmlReaderStyleContext
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public HtmlReaderStyleContext()
		{
			this.styleCommands = new List<HtmlReaderStyleCommand>();
		}

		public string Name
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.name;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.name = value;
			}
		}

		public bool PositionChanged
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.positionChanged;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.positionChanged = value;
			}
		}

		public IEnumerable<HtmlReaderStyleCommand> StyleCommands
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.styleCommands;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void AddStyleCommand(HtmlReaderStyleCommandType type, object value = null)
		{
			// Commands are appended, so adding the same type twice keeps both; lookups return the
			// first.
			this.styleCommands.Add(new HtmlReaderStyleCommand
			{
				Type = type,
				Value = value
			});
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void UpdateStyleCommand(HtmlReaderStyleCommandType type, object value)
		{
			// Changes only the first command of the type; First throws InvalidOperationException
			// when none exists.
			this.styleCommands.Where((HtmlReaderStyleCommand sc) => sc.Type == type).First<HtmlReaderStyleCommand>().Value = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public bool ContainsStyleCommand(HtmlReaderStyleCommandType type)
		{
			return this.styleCommands.Any((HtmlReaderStyleCommand item) => item.Type == type);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public bool TryGetStyleCommand<T>(HtmlReaderStyleCommandType type, out T value)
		{
			// Returns the first matching command's value cast to T. A value of another type throws
			// InvalidCastException, and no match gives default(T) with false.
			HtmlReaderStyleCommand htmlReaderStyleCommand = this.styleCommands.FirstOrDefault((HtmlReaderStyleCommand item) => item.Type == type);
			bool result;
			if (htmlReaderStyleCommand == null)
			{
				value = default(T);
				result = false;
			}
			else
			{
				value = (T)((object)htmlReaderStyleCommand.Value);
				result = true;
			}
			return result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public override string ToString()
		{
			// Returns Name, which is null until set.
			return this.Name;
		}

		private List<HtmlReaderStyleCommand> styleCommands;

		private string name;

		private bool positionChanged;
	}
}
