/*
 * Models two VBA streams: dir as three records followed by a fixed trailer, and a module stream as
 * a performance cache followed by compressed source text. Module source is kept parsed. SourceCode
 * splits the leading Attribute lines into typed fields, keeps the remainder as code, and ToString
 * rebuilds the text from those fields. ModuleStream.Read decompresses and parses. Write renders,
 * encodes as UTF-8 and compresses, so the stored text is regenerated rather than copied.
 */
namespace RalsaLin.Vba.Streams
{
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.IO;
    using System.Text;
    using RalsaLin.Vba.Records;
    using RalsaLin.Document.Validation;

    internal class DirStream : BaseVbaObject<DirStream>
    {
        public ProjectInformationRecord InformationRecord { get; set; }

        public ProjectReferencesRecord ReferencesRecord { get; set; }

        public ProjectModulesRecord ModulesRecord { get; set; }

        public static DirStream CreateEmpty()
        {
            return new DirStream
            {
                InformationRecord = ProjectInformationRecord.CreateEmpty(),
                ReferencesRecord = ProjectReferencesRecord.CreateEmpty(),
                ModulesRecord = ProjectModulesRecord.CreateEmpty(),
            };
        }

        /// <summary>
        /// The validators also serve as the constant trailer: Read checks that the terminator is
        /// 0x0010 and the reserved value is 0, and Write emits these same values.
        /// </summary>
        private static readonly Validator<ushort>.Equal terminatorValidator = new Validator<ushort>.Equal("Terminator", 0x0010);

        private static readonly Validator<uint>.Equal reservedValidator = new Validator<uint>.Equal("Reserved", 0);

        public override void Read(BinaryReader reader)
        {
            InformationRecord = BaseVbaObject<ProjectInformationRecord>.Create(reader);
            ReferencesRecord = BaseVbaObject<ProjectReferencesRecord>.Create(reader);
            ModulesRecord = BaseVbaObject<ProjectModulesRecord>.Create(reader);
            reader.ReadUInt16().Validate(terminatorValidator);
            reader.ReadUInt32().Validate(reservedValidator);
        }

        public override void Write(BinaryWriter writer)
        {
            InformationRecord.Write(writer);
            ReferencesRecord.Write(writer);
            ModulesRecord.Write(writer);
            writer.Write(terminatorValidator.Value);
            writer.Write(reservedValidator.Value);
        }
    }

    [DebuggerDisplay("{CompressedSourceCode}")]
    internal class ModuleStream : BaseVbaObject<ModuleStream>
    {
        public class SourceCode
        {
            /// <summary>
            /// Keeps every attribute other than the eight named ones, with its raw value text, in
            /// the order met.
            /// </summary>
            public IList<KeyValuePair<string, string>> Reserved { get; set; } = new List<KeyValuePair<string, string>>();

            /// <summary>
            /// Private, so instances come only from CreateEmpty or Create.
            /// </summary>
            private SourceCode()
            {
            }

            public static SourceCode CreateEmpty()
            {
                return new SourceCode
                {
                    Name = string.Empty,
                    Base = "0{00020820-0000-0000-C000-000000000046}",
                    GlobalNameSpace = false,
                    Creatable = false,
                    PredeclaredId = true,
                    Exposed = true,
                    TemplateDerived = false,
                    Customizable = true,
                    Code = null,
                };
            }

            public static SourceCode Create(string sourceCode)
            {
                // Attributes missing from the parsed text keep this object's defaults, null
                // strings and false, not the CreateEmpty values.
                var result = new SourceCode();

                bool GetBool(string[] values)
                {
                    // bool.Parse accepts True or False in any case and throws FormatException for
                    // other text.
                    return bool.Parse(values[1]);
                }

                string GetString(string[] values)
                {
                    // Drops the first and last character, the quotes, so the value text "Module1"
                    // in quotes yields Module1.
                    return values[1].Substring(1, values[1].Length - 2);
                }

                // Lines are split only on Environment.NewLine, so text using other line endings
                // arrives as fewer, longer lines.
                string[] lines = sourceCode.Split(new[] { System.Environment.NewLine }, System.StringSplitOptions.None);
                int i;
                for (i = 0; i < lines.Length && lines[i].StartsWith("Attribute"); i++)
                {
                    // Splits once at " = " or "=": VB_Creatable = False gives VB_Creatable and
                    // False; a line containing neither throws InvalidDataException.
                    string[] values = lines[i].Substring("Attribute ".Length).Split(new[] { " = ", "=" }, 2, System.StringSplitOptions.None);
                    if (values.Length != 2)
                    {
                        throw new InvalidDataException();
                    }

                    switch (values[0])
                    {
                        case "VB_Name":
                            result.Name = GetString(values);
                            break;

                        case "VB_Base":
                            result.Base = GetString(values);
                            break;

                        case "VB_GlobalNameSpace":
                            result.GlobalNameSpace = GetBool(values);
                            break;

                        case "VB_Creatable":
                            result.Creatable = GetBool(values);
                            break;

                        case "VB_PredeclaredId":
                            result.PredeclaredId = GetBool(values);
                            break;

                        case "VB_Exposed":
                            result.Exposed = GetBool(values);
                            break;

                        case "VB_TemplateDerived":
                            result.TemplateDerived = GetBool(values);
                            break;

                        case "VB_Customizable":
                            result.Customizable = GetBool(values);
                            break;

                        default:
                            result.Reserved.Add(new KeyValuePair<string, string>(values[0], values[1]));
                            break;
                    }
                }

                if (i < lines.Length - 1)
                {
                    result.Code = string.Join(System.Environment.NewLine, lines, i, lines.Length - 1 - i);
                }

                return result;
            }

            public override string ToString()
            {
                var result = new StringBuilder();
                // All eight named attributes are always written in this fixed order, booleans as
                // True or False, and a null Name or Base comes out as empty quotes.
                result.AppendFormat("Attribute VB_Name = \"{0}\"", Name).AppendLine();
                result.AppendFormat("Attribute VB_Base = \"{0}\"", Base).AppendLine();
                result.AppendFormat("Attribute VB_GlobalNameSpace = {0}", GlobalNameSpace).AppendLine();
                result.AppendFormat("Attribute VB_Creatable = {0}", Creatable).AppendLine();
                result.AppendFormat("Attribute VB_PredeclaredId = {0}", PredeclaredId).AppendLine();
                result.AppendFormat("Attribute VB_Exposed = {0}", Exposed).AppendLine();
                result.AppendFormat("Attribute VB_TemplateDerived = {0}", TemplateDerived).AppendLine();
                result.AppendFormat("Attribute VB_Customizable = {0}", Customizable).AppendLine();
                foreach (KeyValuePair<string, string> kvp in Reserved)
                {
                    result.AppendFormat("Attribute {0} = {1}" + System.Environment.NewLine, kvp.Key, kvp.Value);
                }

                if (Code != null)
                {
                    // AppendLine restores the trailing newline Create dropped, so parsing this
                    // output again gives back the same Code.
                    result.AppendLine(Code);
                }

                return result.ToString();
            }

            public string Name { get; set; }

            public string Base { get; set; }

            public bool GlobalNameSpace { get; set; }

            public bool Creatable { get; set; }

            public bool PredeclaredId { get; set; }

            public bool Exposed { get; set; }

            public bool TemplateDerived { get; set; }

            public bool Customizable { get; set; }

            public string Code { get; set; }
        }

        public PerformanceCache PerformanceCache { get; set; }

        /// <summary>
        /// Gets and sets the module's uncompressed source text: the getter renders
        /// SourceCodeExtracted, the setter parses into a new one.
        /// </summary>
        public string CompressedSourceCode
        {
            get => SourceCodeExtracted.ToString();
            set => SourceCodeExtracted = SourceCode.Create(value);
        }

        public SourceCode SourceCodeExtracted { get; set; }

        public ModuleStream()
            : this(0)
        {
        }

        public ModuleStream(uint moduleOffset)
        {
            PerformanceCache = new PerformanceCache(moduleOffset);
        }

        public static ModuleStream CreateEmpty()
        {
            return new ModuleStream(0)
            {
                PerformanceCache = PerformanceCache.CreateEmpty(),
                SourceCodeExtracted = SourceCode.CreateEmpty(),
            };
        }

        public override void Read(BinaryReader reader)
        {
            PerformanceCache.Read(reader);
            using (var memoryStream = VbaCompression.Decompress(reader.BaseStream))
            {
                // Everything left in the base stream after the cache is decompressed as source, so
                // the module stream must end where the source ends.
                CompressedSourceCode = new BinaryReader(memoryStream).ReadString((uint)memoryStream.Length, null);
            }
        }

        public override void Write(BinaryWriter writer)
        {
            PerformanceCache.Write(writer);
            // The text is encoded as UTF-8 before compression.
            using (var sourceStream = new MemoryStream(Encoding.UTF8.GetBytes(CompressedSourceCode)))
            using (var compressedStream = VbaCompression.Compress(sourceStream))
            {
                // GetBuffer avoids copying; only the bytes from the compressed stream's current
                // position to its length are written.
                writer.Write(compressedStream.GetBuffer(), (int)compressedStream.Position, (int)(compressedStream.Length - compressedStream.Position));
            }
        }
    }
}
