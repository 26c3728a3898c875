/*
 * Chooses the writer for console output from a static switch. Writer returns Console.Out while
 * UseConsole is true, and otherwise TextWriter.Null, which discards everything written to it. The
 * nested TraceWriter singleton forwards writes to System.Diagnostics.Trace and formats them with
 * the invariant culture.
 */
using System;
using System.Globalization;
using System.IO;
using Console = System.Console;
using Trace = System.Diagnostics.Trace;

namespace RalsaLin
{
	/// <summary>
	/// Represents the console output and provides methods to control its behavior.
	/// </summary>
	internal sealed class Output
	{
		/// <summary>
		/// Defaults to false, so output is discarded until a caller turns it on.
		/// </summary>
		public static bool UseConsole { get; set; }

		public static TextWriter Writer
		{
			// Evaluated on every get, so a writer fetched earlier keeps writing to its old target
			// after UseConsole changes.
			get { return UseConsole ? Console.Out : TextWriter.Null; }
		}

		#region Private nested types

		private sealed class TraceWriter : TextWriter
		{
			public static readonly TraceWriter Instance = new TraceWriter();

			private TraceWriter() { }

			public override System.Text.Encoding Encoding
			{
				get { return System.Text.Encoding.Default; }
			}

			public override IFormatProvider FormatProvider
			{
				get { return CultureInfo.InvariantCulture; }
			}

			public override void Close()
			{
				Trace.Close();
			}

			public override void Flush()
			{
				Trace.Flush();
			}

			public override void Write(object value)
			{
				Trace.Write(value);
			}

			public override void Write(string value)
			{
				Trace.Write(value);
			}

			public override void Write(string format, params object[] arg)
			{
				Trace.Write(string.Format(FormatProvider, format, arg));
			}

			public override void WriteLine(object value)
			{
				Trace.WriteLine(value);
			}

			public override void WriteLine(string value)
			{
				Trace.WriteLine(value);
			}

			public override void WriteLine(string format, params object[] arg)
			{
				Trace.WriteLine(string.Format(FormatProvider, format, arg));
			}
		}

		#endregion Private nested types
	}
}
