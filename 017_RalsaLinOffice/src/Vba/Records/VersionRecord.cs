/*
 * Reads and writes a version record. After the base-class Id come a 32-bit reserved value that
 * must be 4, a 32-bit major version and a 16-bit minor version. CreateEmpty presets the Id and
 * both version numbers to fixed constants.
 */
using System;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Office.Vba.Records
{
	[DebuggerDisplay("VersionMajor = {VersionMajor}, VersionMinor = {VersionMinor}")]
	internal class VersionRecord: BaseIdRecord<VersionRecord>
	{
		private static readonly Validator<UInt16>.Equal idValidator = new Validator<UInt16>.Equal("Id", (ushort) 0x09);

		private static readonly Validator<UInt32>.Equal reservedValidator = new Validator<UInt32>.Equal("Reserved", (uint) 0x04);

		public UInt32 VersionMajor { get; set; }
		public UInt16 VersionMinor { get; set; }

		public VersionRecord():
			base(idValidator)
		{
		}

		protected override void ReadInternal(BinaryReader reader)
		{
			UInt32 Reserved = reader.ReadUInt32();
			reservedValidator.Validate(Reserved);

			this.VersionMajor = reader.ReadUInt32();
			this.VersionMinor = reader.ReadUInt16();
		}

		protected override void WriteInternal(BinaryWriter writer)
		{
			// The reserved value is written from the validator, so it is 4 whatever was read.
			writer.Write(reservedValidator.Value);
			writer.Write(this.VersionMajor);
			writer.Write(this.VersionMinor);
		}

		public static VersionRecord CreateEmpty()
		{
			VersionRecord obj = new VersionRecord();
			obj.Id = idValidator.Value;
			obj.VersionMajor = 0x654B7DD0;
			obj.VersionMinor = 0x01;
			return obj;
		}
	}
}
