/*
 * Reads and writes a registered reference: one libid followed by two reserved zeros of 4 and 2
 * bytes, after the Id and Size handled by the base class. Setting Libid through the property
 * recomputes Size. ReadInternal fills the backing field directly, so the Size read from the stream
 * is kept.
 */
using System;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Office.Vba.Records
{
	[DebuggerDisplay("Libid = {Libid}")]
	internal class ReferenceRegisteredRecord: BaseIdSizeRecord<ReferenceRegisteredRecord>, IReferenceRecord
	{
		private static readonly Validator<UInt16>.Equal idValidator = new Validator<UInt16>.Equal("Id", (ushort) 0x0d);
		private static readonly Validator<UInt32>.AlwaysValid sizeValidator = new Validator<UInt32>.AlwaysValid("Size");

		private static readonly Validator<UInt32>.Equal reserved1Validator = new Validator<UInt32>.Equal("Reserved1", 0);
		private static readonly Validator<UInt16>.Equal reserved2Validator = new Validator<UInt16>.Equal("Reserved2", 0);

		public String Libid
		{
			get
			{
				return this.libid;
			}
			set
			{
				this.libid = value;			

				// A 20-character libid gives 4 + 20 + 4 + 2 = 30. A null value throws here, after
				// libid has already been set.
				this.Size = (UInt32) (4 + value.Length + 4 + 2); // SizeOfLibid = 4 bytes + Reserved1 = 4 bytes + Reserved2 = 2 bytes
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private String libid;

		public ReferenceRegisteredRecord():
			base(idValidator,
				sizeValidator)
		{
		}

		protected override void ReadInternal(BinaryReader reader)
		{
			UInt32 SizeOfLibid = reader.ReadUInt32();
			this.libid = reader.ReadString(SizeOfLibid);

			UInt32 Reserved1 = reader.ReadUInt32();
			reserved1Validator.Validate(Reserved1);

			UInt16 Reserved2 = reader.ReadUInt16();
			reserved2Validator.Validate(Reserved2);
		}

		protected override void WriteInternal(BinaryWriter writer)
		{
			writer.WriteString(this.Libid, handleEmptyString: true);

			writer.Write(reserved1Validator.Value);
			writer.Write(reserved2Validator.Value);
		}

		public static ReferenceRegisteredRecord Create(String libid)
		{
			ReferenceRegisteredRecord obj = new ReferenceRegisteredRecord();
			obj.Id = idValidator.Value;
			obj.Libid = libid;
			return obj;
		}

		public static ReferenceRegisteredRecord CreateEmpty()
		{
			ReferenceRegisteredRecord obj = new ReferenceRegisteredRecord();
			obj.Id = idValidator.Value;
			// The Libid setter below recomputes Size, and for an empty libid it gives 4 + 0 + 4 +
			// 2 = 10, the same 0x0A.
			obj.Size = 0x0a;
			obj.Libid = String.Empty;
			return obj;
		}
	}
}
