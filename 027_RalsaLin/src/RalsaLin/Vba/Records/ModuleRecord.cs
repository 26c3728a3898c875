/*
 * Reads and writes one module's description as a fixed sequence of sub-records, followed by a
 * 16-bit terminator 0x002B and a reserved zero 32-bit value. Read and Write walk the sub-records
 * in the same order, and the byte layout depends on that order, so reordering either method breaks
 * a round trip. NameUnicodeRecord, ReadOnlyRecord and PrivateRecord are read with CreateOptional
 * and written only when not null. The terminator and reserved values are checked on read but not
 * stored, and Write emits the validator constants in their place.
 */
using RalsaLin.Document.Validation;
using System.IO;

namespace RalsaLin.Vba.Records
{
    class ModuleRecord : BaseVbaObject<ModuleRecord>
    {
        public ModuleNameRecord NameRecord { get; set; }
		public ModuleNameUnicodeRecord NameUnicodeRecord { get; set; }
        public ModuleStreamNameRecord StreamNameRecord { get; set; }
        public ModuleDocStringRecord DocStringRecord { get; set; }
		public ModuleOffsetRecord OffsetRecord { get; set; }
		public ModuleHelpContextRecord HelpContextRecord { get; set; }
		public ModuleCookieRecord CookieRecord { get; set; }
		public ModuleTypeRecord TypeRecord { get; set; }
        public ModuleReadOnlyRecord ReadOnlyRecord { get; set; }
        public ModulePrivateRecord PrivateRecord { get; set; }

        static readonly Validator<ushort>.Equal terminatorValidator = new Validator<ushort>.Equal("Terminator", 0x002B);
        static readonly Validator<uint>.Equal reservedValidator = new Validator<uint>.Equal("Reserved", 0x00000000);

        /// <summary>
        /// Fills every required sub-record with its empty form, and NameUnicodeRecord as well.
        /// ReadOnlyRecord and PrivateRecord stay null because their types have no CreateEmpty, so
        /// an empty module writes neither of them.
        /// </summary>
        public static ModuleRecord CreateEmpty()
        {
            return new ModuleRecord
            {
                NameRecord = ModuleNameRecord.CreateEmpty(),
                NameUnicodeRecord = ModuleNameUnicodeRecord.CreateEmpty(),
                StreamNameRecord = ModuleStreamNameRecord.CreateEmpty(),
                DocStringRecord = ModuleDocStringRecord.CreateEmpty(),
                OffsetRecord = ModuleOffsetRecord.CreateEmpty(),
                HelpContextRecord = ModuleHelpContextRecord.CreateEmpty(),
                CookieRecord = ModuleCookieRecord.CreateEmpty(),
                TypeRecord = ModuleTypeRecord.CreateEmpty()
            };
        }

        public override void Read(BinaryReader reader)
        {
            NameRecord = ModuleNameRecord.Create(reader);
            NameUnicodeRecord = ModuleNameUnicodeRecord.CreateOptional(reader);
            StreamNameRecord = ModuleStreamNameRecord.Create(reader);
            DocStringRecord = ModuleDocStringRecord.Create(reader);
            OffsetRecord = ModuleOffsetRecord.Create(reader);
            HelpContextRecord = ModuleHelpContextRecord.Create(reader);
            CookieRecord = ModuleCookieRecord.Create(reader);
            TypeRecord = ModuleTypeRecord.Create(reader);
            ReadOnlyRecord = ModuleReadOnlyRecord.CreateOptional(reader);
            PrivateRecord = ModulePrivateRecord.CreateOptional(reader);

            // ProjectModulesRecord reads modules by count, one after another, so each module must
            // consume exactly its own bytes through this terminator and the reserved value.
            var terminator = reader.ReadUInt16();
            terminator.Validate(terminatorValidator);
            
            var reserved = reader.ReadUInt32();
            reserved.Validate(reservedValidator);
        }

        public override void Write(BinaryWriter writer)
        {
            NameRecord.Write(writer);
            NameUnicodeRecord?.Write(writer);
            StreamNameRecord.Write(writer);
            DocStringRecord.Write(writer);
            OffsetRecord.Write(writer);
            HelpContextRecord.Write(writer);
            CookieRecord.Write(writer);
            TypeRecord.Write(writer);
            ReadOnlyRecord?.Write(writer);
            PrivateRecord?.Write(writer);

            writer.Write(terminatorValidator.Value);
            writer.Write(reservedValidator.Value);
        }
    }
}
