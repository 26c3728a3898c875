/*
 * Reads and writes a single libid string, with its 4-byte length read first, after the Id handled
 * by the base class. ReferenceControlRecord reads it as an optional record placed before its own
 * Id.
 */
using System;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Office.Vba.Records
{
	[DebuggerDisplay("LibidOriginal = {LibidOriginal}")]
	internal class ReferenceOriginalRecord: BaseIdRecord<ReferenceOriginalRecord>, IReferenceRecord
	{
		private static readonly Validator<UInt16>.Equal idValidator = new Validator<UInt16>.Equal("Id", (ushort) 0x33);

		public String LibidOriginal { get; set; }

		public ReferenceOriginalRecord():
			base(idValidator)
		{
		}

		protected override void ReadInternal(BinaryReader reader)
		{
			UInt32 SizeOfLibidOriginal = reader.ReadUInt32();
			this.LibidOriginal = reader.ReadString(SizeOfLibidOriginal);
		}

		protected override void WriteInternal(BinaryWriter writer)
		{
			writer.WriteString(this.LibidOriginal, handleEmptyString: true);
		}
	}
}
