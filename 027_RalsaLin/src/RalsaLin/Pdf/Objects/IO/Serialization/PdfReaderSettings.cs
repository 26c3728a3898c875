/*
 * Bundles the parser options fixed at construction. These are reusable byte buffers for names and
 * strings, flags choosing whether each buffer is used and whether the two are shared, and switches
 * for strictness and comment skipping. It also carries the InvalidData event, whose handler is
 * supplied up front.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.CompilerServices;
using RalsaLin.Binary;

namespace RalsaLin.Pdf.Objects.IO.Serialization {
	internal abstract class PdfReaderSettings {
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal readonly ByteArrayRefBuilder nameBuffer;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal readonly ByteArrayRefBuilder stringBuffer;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal readonly bool useNameBuffer;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal readonly bool useStringBuffer;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal readonly bool shareNameAndStringBuffer;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal readonly bool isNotStrict;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal readonly bool skipComments;

		public event EventHandler<InvalidPdfDataEventArgs> InvalidData;

		internal PdfReaderSettings( ByteArrayRefBuilder nameBuffer, ByteArrayRefBuilder stringBuffer, bool useNameBuffer, bool useStringBuffer, bool shareNameAndStringBuffer, bool isNotStrict, bool skipComments, EventHandler<InvalidPdfDataEventArgs> invalidData ) {
			this.nameBuffer = nameBuffer;
			this.stringBuffer = stringBuffer;
			this.useNameBuffer = useNameBuffer;
			this.useStringBuffer = useStringBuffer;
			this.shareNameAndStringBuffer = shareNameAndStringBuffer;
			this.isNotStrict = isNotStrict;
			this.skipComments = skipComments;
			this.InvalidData = invalidData;
		}

		/// <summary>
		/// Raises InvalidData only when a handler is attached; with none, the call does nothing.
		/// </summary>
		internal void OnInvalidData( Object sender, InvalidPdfDataEventArgs e ) {
			InvalidData?.Invoke( sender, e );
		}

		/// <summary>
		/// Shrinks only buffers that were in use. The string buffer is skipped when it is the same
		/// instance as the name buffer, so a shared buffer is trimmed once.
		/// </summary>
		internal void TrimBuffers() {
			if ( useNameBuffer ) {
				nameBuffer.TrimExcess();
			}

			if ( useStringBuffer && !ReferenceEquals( stringBuffer, nameBuffer ) ) {
				stringBuffer.TrimExcess();
			}
		}
	}
}
