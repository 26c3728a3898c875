/*
 * Reads and writes a reference name stored twice, once as a plain string and once as a UTF-16
 * string, with the fixed reserved value 0x3E between them. The base class handles the Id. Create
 * and CreateEmpty return records with the Id preset.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Text;

namespace RalsaLin.Office.Vba.Records
{
	[DebuggerDisplay("Name = {Name}, NameUnicode = {NameUnicode}")]
	internal class ReferenceNameRecord: BaseIdRecord<ReferenceNameRecord>
	{
		private static readonly Validator<UInt16>.Equal idValidator = new Validator<UInt16>.Equal("Id", (ushort) 0x16);

		private static readonly Validator<UInt16>.Equal reservedValidator = new Validator<UInt16>.Equal("Reserved", (ushort) 0x3e);

		public String Name { get; set; }
		public String NameUnicode { get; set; }

		public ReferenceNameRecord():
			base(idValidator)
		{
		}

		protected override void ReadInternal(BinaryReader reader)
		{
			UInt32 SizeOfName = reader.ReadUInt32();
			this.Name = reader.ReadString(SizeOfName);

			UInt16 Reserved = reader.ReadUInt16();
			reservedValidator.Validate(Reserved);

			UInt32 SizeOfNameUnicode = reader.ReadUInt32();
			// Encoding.Unicode decodes UTF-16 little-endian, two bytes per code unit.
			this.NameUnicode = reader.ReadString(SizeOfNameUnicode, Encoding.Unicode);
		}

		protected override void WriteInternal(BinaryWriter writer)
		{
			writer.WriteString(this.Name, handleEmptyString: true);
			writer.Write(reservedValidator.Value);
			writer.WriteString(this.NameUnicode, Encoding.Unicode, handleEmptyString: true);
		}

		/// <summary>
		/// Puts the same text in both Name and NameUnicode, so the two forms match for records
		/// built here.
		/// </summary>
		public static ReferenceNameRecord Create(String name)
		{
			ReferenceNameRecord obj = new ReferenceNameRecord();
			obj.Id = idValidator.Value;
			obj.Name = name;
			obj.NameUnicode = name;
			return obj;
		}

		public static ReferenceNameRecord CreateEmpty()
		{
			ReferenceNameRecord obj = new ReferenceNameRecord();
			obj.Id = idValidator.Value;
			obj.Name = String.Empty;
			obj.NameUnicode = String.Empty;
			return obj;
		}
	}
}
