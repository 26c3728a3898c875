/*
 * Reads and writes a project reference: absolute libid, relative libid, a 32-bit major version and
 * a 16-bit minor version. These follow the Id and Size handled by the base class.
 */
using System;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Office.Vba.Records
{
	[DebuggerDisplay("LibidAbsolute = {LibidAbsolute}, LibidRelative = {LibidRelative}, MajorVersion = {MajorVersion}, MinorVersion = {MinorVersion}")]
	internal class ReferenceProjectRecord: BaseIdSizeRecord<ReferenceProjectRecord>, IReferenceRecord
	{
		private static readonly Validator<UInt16>.Equal idValidator = new Validator<UInt16>.Equal("Id", (ushort) 0x0e);
		private static readonly Validator<UInt32>.AlwaysValid sizeValidator = new Validator<UInt32>.AlwaysValid("Size");

		public String LibidAbsolute { get; set; }
		public String LibidRelative { get; set; }
		/// <summary>
		/// The widths differ, UInt32 for major and UInt16 for minor, and match what ReadInternal
		/// takes and WriteInternal emits.
		/// </summary>
		public UInt32 MajorVersion { get; set; }
		public UInt16 MinorVersion { get; set; }

		public ReferenceProjectRecord():
			base(idValidator,
				sizeValidator)
		{
		}

		/// <summary>
		/// The field order here must match WriteInternal: both strings, then 4 bytes of major
		/// version and 2 bytes of minor version.
		/// </summary>
		protected override void ReadInternal(BinaryReader reader)
		{
			UInt32 SizeOfLibidAbsolute = reader.ReadUInt32();
			this.LibidAbsolute = reader.ReadString(SizeOfLibidAbsolute);

			UInt32 SizeOfLibidRelative = reader.ReadUInt32();
			this.LibidRelative = reader.ReadString(SizeOfLibidRelative);

			this.MajorVersion = reader.ReadUInt32();
			this.MinorVersion = reader.ReadUInt16();
		}

		protected override void WriteInternal(BinaryWriter writer)
		{
			writer.WriteString(this.LibidAbsolute, handleEmptyString: true);

			writer.WriteString(this.LibidRelative, handleEmptyString: true);

			writer.Write(this.MajorVersion);
			writer.Write(this.MinorVersion);
		}
	}
}
