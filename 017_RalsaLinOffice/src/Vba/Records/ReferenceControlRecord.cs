/*
 * Reads and writes a reference-control record in this order: an optional original record, the Id,
 * a twiddled libid block with two reserved values, an optional extended name record, a reserved
 * marker, an extended libid block with two reserved values, a type-library GUID and a cookie. Each
 * reserved value is checked against its fixed value on read and written from that fixed value on
 * write. On write, the two size fields are recomputed from the current libid lengths instead of
 * being taken from the read values.
 */
using System;
using System.IO;

namespace RalsaLin.Office.Vba.Records
{
	internal class ReferenceControlRecord: BaseIdRecord<ReferenceControlRecord>, IReferenceRecord
	{
		private static readonly Validator<UInt16>.Equal idValidator = new Validator<UInt16>.Equal("Id", (ushort) 0x2f);

		private static readonly Validator<UInt32>.Equal reserved1Validator = new Validator<UInt32>.Equal("Reserved1", 0);
		private static readonly Validator<UInt16>.Equal reserved2Validator = new Validator<UInt16>.Equal("Reserved2", 0);

		private static readonly Validator<UInt16>.Equal reserved3Validator = new Validator<UInt16>.Equal("Reserved3", 0x30);
		private static readonly Validator<UInt32>.Equal reserved4Validator = new Validator<UInt32>.Equal("Reserved4", 0);
		private static readonly Validator<UInt16>.Equal reserved5Validator = new Validator<UInt16>.Equal("Reserved5", 0);

		public ReferenceOriginalRecord OriginalRecord { get; set; }
		public UInt32 SizeTwiddled { get; set; }
		public UInt32 SizeOfLibidTwiddled { get; set; }
		public String LibidTwiddled { get; set; }
		public ReferenceNameRecord NameRecordExtended { get; set; }
		public String LibidExtended { get; set; }
		public Guid OriginalTypeLib { get; set; }
		public UInt32 Cookie { get; set; }

		public ReferenceControlRecord():
			base(idValidator)
		{
		}

		public override void Read(BinaryReader reader)
		{
			// The original record comes before this record's own Id, so Write emits it first when
			// present to keep the same order.
			this.OriginalRecord = CreateOptional<ReferenceOriginalRecord>(reader);

			this.Id = reader.ReadUInt16();

			UInt32 SizeTwiddled = reader.ReadUInt32();
			UInt32 SizeOfLibidTwiddled = reader.ReadUInt32();
			this.LibidTwiddled = reader.ReadString(SizeOfLibidTwiddled);

			UInt32 Reserved1 = reader.ReadUInt32();
			reserved1Validator.Validate(Reserved1);

			UInt16 Reserved2 = reader.ReadUInt16();
			reserved2Validator.Validate(Reserved2);

			// The extended name record sits between Reserved2 and Reserved3, and Write puts it at
			// the same spot.
			this.NameRecordExtended = CreateOptional<ReferenceNameRecord>(reader);

			UInt16 Reserved3 = reader.ReadUInt16();
			reserved3Validator.Validate(Reserved3);

			UInt32 SizeExtended = reader.ReadUInt32();
			UInt32 SizeOfLibidExtended = reader.ReadUInt32();
			this.LibidExtended = reader.ReadString(SizeOfLibidExtended);

			UInt32 Reserved4 = reader.ReadUInt32();
			reserved4Validator.Validate(Reserved4);

			UInt16 Reserved5 = reader.ReadUInt16();
			reserved5Validator.Validate(Reserved5);

			this.OriginalTypeLib = reader.ReadGuid();

			this.Cookie = reader.ReadUInt32();
		}

		public override void Write(BinaryWriter writer)
		{
			if (this.OriginalRecord != null)
				this.OriginalRecord.Write(writer);

			writer.Write(this.Id);

			// Covers SizeOfLibidTwiddled, the libid characters and both reserved values: a
			// 10-character libid gives 4 + 10 + 4 + 2 = 20. A null LibidTwiddled throws here,
			// after OriginalRecord and Id are already written.
			Int32 sizeTwiddled = 4 + this.LibidTwiddled.Length + 4 + 2; // Reserved1 + Reserved2 = 4 + 2
			writer.Write(sizeTwiddled);

			writer.WriteString(this.LibidTwiddled, handleEmptyString: true);

			writer.Write(reserved1Validator.Value);
			writer.Write(reserved2Validator.Value);

			if (this.NameRecordExtended != null)
				this.NameRecordExtended.Write(writer);

			writer.Write(reserved3Validator.Value);

			// Also counts the 16-byte GUID and the 4-byte Cookie. For a 10-character libid it is
			// 4 + 10 + 4 + 2 + 16 + 4 = 40.
			Int32 sizeExtended = 4 + this.LibidExtended.Length + 4 + 2 + 16 + 4; // Reserved4 + Reserved5 + OriginalTypeLib + Cookie = 4 + 2 + 16 + 4
			writer.Write(sizeExtended);

			writer.WriteString(this.LibidExtended, handleEmptyString: true);

			writer.Write(reserved4Validator.Value);

			writer.Write(reserved5Validator.Value);

			writer.Write(this.OriginalTypeLib.ToByteArray());

			writer.Write(this.Cookie);
		}
	}
}
