/*
 * Reads and writes the platform kind as one 32-bit value after the Id and Size handled by the base
 * class. Size must equal 4, the width of that value. CreateEmpty presets Id, Size and Win64.
 */
using System;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Office.Vba.Records
{
	[DebuggerDisplay("SysKind = {SysKind}")]
	internal class SysKindRecord: BaseIdSizeRecord<SysKindRecord>
	{
		public enum SysKindType
		{
			/// <summary>
			/// 16-bit Windows platforms.
			/// </summary>
			Win16 = 0,

			/// <summary>
			/// 32-bit Windows platforms.
			/// </summary>
			Win32 = 1,

			/// <summary>
			/// Macintosh platforms.
			/// </summary>
			Mac = 2,

			/// <summary>
			/// 64-bit Windows platforms.
			/// </summary>
			Win64 = 3
		}

		private static readonly Validator<UInt16>.Equal idValidator = new Validator<UInt16>.Equal("Id", (ushort) 0x01);
		private static readonly Validator<UInt32>.Equal sizeValidator = new Validator<UInt32>.Equal("Size", (uint) 0x04);

		public SysKindType SysKind { get; set; }

		public SysKindRecord():
			base(idValidator,
				sizeValidator)
		{
		}

		protected override void ReadInternal(BinaryReader reader)
		{
			// The cast does not check the value, so an undefined number such as 7 is kept as a
			// SysKindType and written back unchanged.
			this.SysKind = (SysKindType) reader.ReadUInt32();
		}

		protected override void WriteInternal(BinaryWriter writer)
		{
			writer.Write((UInt32) this.SysKind);
		}

		public static SysKindRecord CreateEmpty()
		{
			SysKindRecord obj = new SysKindRecord();
			obj.Id = idValidator.Value;
			obj.Size = sizeValidator.Value;
			obj.SysKind = SysKindType.Win64;
			return obj;
		}
	}
}
