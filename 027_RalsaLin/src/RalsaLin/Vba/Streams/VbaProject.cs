using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;

using RalsaLin.Vba.Records;
using RalsaLin.Vba.Streams;
using RalsaLin.Document.Validation;

namespace RalsaLin.Vba.Streams {
  /// <summary>
  /// Text form of the project description: a property block, then optional "[Host Extender Info]"
  /// and "[Workspace]" sections, each ended by an empty line.
  /// </summary>
  internal class ProjectStream {
    private static readonly char[] equalChar = new char[] { '=' },
                                   slashChar = new char[] { '/' },
                                   semicolonChar = new char[] { ';' },
                                   commaChar = new char[] { ',' };

    public Guid Id { get; set; }

    public IList<ProjectModule> Modules { get; set; } = new List<ProjectModule>();

    public Guid? Package { get; set; }

    public string HelpFile { get; set; }

    public string ExeName32 { get; set; }

    public string ProjectName { get; set; }

    public int ProjectHelpId { get; set; }

    public string ProjectDescription { get; set; }

    public int ProjectVersionCompat32 { get; set; } = 393222000;

    public string ProjectProtectionState { get; set; }

    public string ProjectPassword { get; set; }

    public string ProjectVisibilityState { get; set; }

    public IList<HostExtender> HostExtenders { get; set; } = new List<HostExtender>();

    public IList<ProjectWindowRecord> ProjectWorkspace { get; set; } = new List<ProjectWindowRecord>();

    /// <summary>
    /// Splits at the first '=' only, so values may hold '='. A line with no '=' gives a null value.
    /// A leading quote is dropped together with the last character, so "Name=\"Book\"" gives
    /// "Book".
    /// </summary>
    private static void GetString(string input, out string key, out string value) {
      var p = input.Split(equalChar, 2);
      key = p[0];
      if (p.Length != 2) {
        value = null;
      } else {
        var v = p[1];
        value = v.StartsWith("\"") ? v.Substring(1, v.Length - 2) : v;
      }
    }

    /// <summary>
    /// Skips a two-character prefix such as "&amp;H" before parsing hex. Text shorter than two
    /// characters throws.
    /// </summary>
    private static int ParseHex(string text) => int.Parse(text.Substring(2), System.Globalization.NumberStyles.HexNumber);

    /// <summary>
    /// Stops at the first line whose key is empty, which means a blank line. Running out of lines
    /// first throws IndexOutOfRange.
    /// </summary>
    private static void ReadProjectProperties(ProjectStream project, string[] lines, ref int index) {
      for (; ; ) {
        GetString(lines[index++], out var key, out var value);
        if (string.IsNullOrEmpty(key)) {
          break;
        }
        switch (key) {
          case "ID":
            project.Id = new Guid(value);
            break;

          case "Document":
            // The value reads "name/&Hhex", and the part after the slash becomes the document's
            // type library version.
            var docP = value.Split(slashChar, 2);
            project.Modules.Add(new ProjectDocModule(docP[0], ParseHex(docP[1])));
            break;

          case "Module":
            project.Modules.Add(new ProjectStdModule(value));
            break;

          case "Class":
            project.Modules.Add(new ProjectClassModule(value));
            break;

          case "BaseClass":
            project.Modules.Add(new ProjectDesignerModule(value));
            break;

          case "Package":
            project.Package = new Guid(value);
            break;

          case "HelpFile":
            project.HelpFile = value;
            break;

          case "Name":
            project.ProjectName = value;
            break;

          case "HelpContextID":
            project.ProjectHelpId = int.Parse(value);
            break;

          case "Description":
            project.ProjectDescription = value;
            break;

          case "VersionCompatible32":
            project.ProjectVersionCompat32 = int.Parse(value);
            break;

          case "CMG":
            project.ProjectProtectionState = value;
            break;

          case "DPB":
            project.ProjectPassword = value;
            break;

          case "GC":
            project.ProjectVisibilityState = value;
            break;

          // Unknown keys, including ExeName32, are ignored on read, so they are not kept when the
          // project is written back.
          default:
            break;
        }
      }
    }

    /// <summary>
    /// The section ends at the first line whose key is not hex with a prefix. That line is consumed
    /// and not read again.
    /// </summary>
    private static void ReadHostExtenders(ProjectStream project, string[] lines, ref int index) {
      for (; ; ) {
        GetString(lines[index++], out var key, out var value);
        var he = HostExtender.Read(key, value);
        if (he == null) {
          break;
        }
        project.HostExtenders.Add(he);
      }
    }

    private static void ReadProjectWorkspace(ProjectStream project, string[] lines, ref int index) {
      for (; ; ) {
        GetString(lines[index++], out var key, out var value);
        if (string.IsNullOrEmpty(key)) {
          break;
        }
        var item = ProjectWindowRecord.Read(key, value);
        project.ProjectWorkspace.Add(item);
      }
    }

    /// <summary>
    /// Braced, upper-case GUID text. A null GUID gives null.
    /// </summary>
    private static string ToGuidText(Guid? guid) => guid?.ToString("B").ToUpperInvariant();

    /// <summary>
    /// Formats as ten hex digits and drops the first two, leaving eight digits, so 1 becomes
    /// "&amp;H00000001". For negative values the digits are the two's complement, so -1 becomes
    /// "&amp;HFFFFFFFF".
    /// </summary>
    private static string ToHex(int number) => "&H" + number.ToString("X10").Substring(2);

    /// <summary>
    /// The key may be a name or an empty string here, so this uses TryParse and does not throw.
    /// </summary>
    private static bool TryParseHex(string text, out int value) => int.TryParse(text.Substring(2), System.Globalization.NumberStyles.HexNumber, System.Globalization.CultureInfo.InvariantCulture, out value);

    public static ProjectStream CreateEmpty() => new ProjectStream {
      Id = new Guid("{917DED54-440B-4FD1-A5C1-74ACF261E600}"),
      Modules = new List<ProjectModule>(),
      Package = null,
      HelpFile = null,
      ExeName32 = null,
      ProjectName = string.Empty,
      ProjectHelpId = 0,
      ProjectDescription = null,
      ProjectVersionCompat32 = 393222000,
      ProjectProtectionState = "0705D8E3D8EDDBF1DBF1DBF1DBF1",
      ProjectPassword = "0E0F5CC3081B5F5762A648",
      ProjectVisibilityState = "1517CAF1D6F9D7F9D706",
      HostExtenders = new List<HostExtender>() {
          new HostExtender {
            CreationFlags = 0,
            ExtenderGuid = new Guid("{3832D640-CF90-11CF-8E43-00A0C911005A}"),
            ExtenderIndex = 1,
            LibName = "VBE"
          }
        },
      ProjectWorkspace = new List<ProjectWindowRecord>()
    };

    /// <summary>
    /// Sections are expected in a fixed order: properties, then host extenders, then workspace. A
    /// header that appears out of order is not read.
    /// </summary>
    public static ProjectStream Read(string data) {
      var root = new ProjectStream();
      // Accepts both CRLF and LF line endings. StringSplitOptions.None keeps blank lines, because
      // they end each section.
      var lines = data.Split(new[] { "\r\n", "\n" }, StringSplitOptions.None);
      var index = 0;

      void SkipEmptyLines() {
        while (index < lines.Length && string.IsNullOrEmpty(lines[index])) {
          index++;
        }
      }

      ReadProjectProperties(root, lines, ref index);
      SkipEmptyLines();

      if (index < lines.Length && lines[index] == "[Host Extender Info]") {
        index++;
        ReadHostExtenders(root, lines, ref index);
        SkipEmptyLines();
      }

      if (index < lines.Length && lines[index] == "[Workspace]") {
        index++;
        ReadProjectWorkspace(root, lines, ref index);
        SkipEmptyLines();
      }

      return root;
    }

    /// <summary>
    /// Modules must be written before Package and the project properties, the same order Read
    /// expects. Each section is preceded by an empty line, which ends the block before it.
    /// </summary>
    public void Write(StringWriter writer) {
      writer.WriteKeyValue("ID", ToGuidText(Id), quote: true);
      foreach (var module in Modules) {
        module.Write(writer);
      }
      writer.WriteKeyValue("Package", ToGuidText(Package));
      writer.WriteKeyValue("HelpFile", HelpFile);
      writer.WriteKeyValue("ExeName32", ExeName32);

      // Project Properties
      writer.WriteKeyValue("Name", ProjectName, quote: true);
      writer.WriteKeyValue("HelpContextID", ProjectHelpId, quote: true);
      writer.WriteKeyValue("Description", ProjectDescription, quote: true);
      writer.WriteKeyValue("VersionCompatible32", ProjectVersionCompat32, quote: true);
      writer.WriteKeyValue("CMG", ProjectProtectionState, quote: true);
      writer.WriteKeyValue("DPB", ProjectPassword, quote: true);
      writer.WriteKeyValue("GC", ProjectVisibilityState, quote: true);

      // An empty list leaves out both the header and the blank line.
      if (HostExtenders.Any()) {
        writer.WriteLine();
        writer.WriteLine("[Host Extender Info]");
        foreach (var extender in HostExtenders) {
          extender.Write(writer);
        }
      }

      if (ProjectWorkspace.Any()) {
        writer.WriteLine();
        writer.WriteLine("[Workspace]");
        foreach (var item in ProjectWorkspace) {
          item.Write(writer);
        }
      }

      writer.Flush();
    }

    [DebuggerDisplay("Identifier = {Identifier}, Type = {this.GetType().Name}")]
    internal abstract class ProjectModule {
      public string Identifier { get; set; }

      public abstract VbaModuleType VbaModuleType { get; }

      public ProjectModule(string identifier) {
        Identifier = identifier;
      }

      public static ProjectModule Create(VbaModuleType moduleType, string identifier) {
        switch (moduleType) {
          case VbaModuleType.Procedural:
            return new ProjectStdModule(identifier);

          case VbaModuleType.Document:
            return new ProjectDocModule(identifier, 0);

          case VbaModuleType.Class:
            return new ProjectClassModule(identifier);

          case VbaModuleType.Designer:
            return new ProjectDesignerModule(identifier);

          default:
            throw new ArgumentOutOfRangeException(nameof(moduleType));
        }
      }

      public abstract void Write(StringWriter writer);
    }

    internal sealed class ProjectDocModule : ProjectModule {
      public int DocTlibVer { get; set; }

      public override VbaModuleType VbaModuleType => VbaModuleType.Document;

      public ProjectDocModule(string identifier, int docTlibVer) : base(identifier) {
        DocTlibVer = docTlibVer;
      }

      public override void Write(StringWriter writer) {
        writer.WriteKeyValue("Document", Identifier + "/" + ToHex(DocTlibVer));
      }
    }

    internal sealed class ProjectStdModule : ProjectModule {
      public override VbaModuleType VbaModuleType => VbaModuleType.Procedural;

      public ProjectStdModule(string identifier) : base(identifier) {
      }

      public override void Write(StringWriter writer) {
        writer.WriteKeyValue("Module", Identifier);
      }
    }

    internal sealed class ProjectClassModule : ProjectModule {
      public override VbaModuleType VbaModuleType => VbaModuleType.Class;

      public ProjectClassModule(string identifier) : base(identifier) {
      }

      public override void Write(StringWriter writer) {
        writer.WriteKeyValue("Class", Identifier);
      }
    }

    internal sealed class ProjectDesignerModule : ProjectModule {
      public override VbaModuleType VbaModuleType => VbaModuleType.Designer;

      public ProjectDesignerModule(string identifier) : base(identifier) {
      }

      public override void Write(StringWriter writer) {
        writer.WriteKeyValue("BaseClass", Identifier);
      }
    }

    [DebuggerDisplay("ExtenderIndex = {ExtenderIndex}, ExtenderGuid = {ExtenderGuid}, LibName = {LibName}, CreationFlags = {CreationFlags}")]
    internal sealed class HostExtender {
      public int ExtenderIndex { get; set; }

      public Guid ExtenderGuid { get; set; }

      public string LibName { get; set; }

      public int CreationFlags { get; set; }

      public static HostExtender Read(string key, string value) {
        if (string.IsNullOrEmpty(key) || !TryParseHex(key, out var extenderIndex)) {
          return null;
        }
        // Value layout is "guid;libname;&Hflags". Fewer than three parts throws.
        var p = value.Split(semicolonChar, 3);
        return new HostExtender {
          ExtenderIndex = extenderIndex,
          ExtenderGuid = new Guid(p[0]),
          LibName = p[1],
          CreationFlags = ParseHex(p[2])
        };
      }

      public void Write(StringWriter writer) {
        writer.Write(ToHex(ExtenderIndex));
        writer.Write('=');
        writer.Write(ToGuidText(ExtenderGuid));
        writer.Write(';');
        writer.Write(LibName);
        writer.Write(';');
        writer.Write(ToHex(CreationFlags));
        writer.WriteLine();
      }
    }

    [DebuggerDisplay("{Identifier}={Left}, {Top}, {Right}, {Bottom}, {State}")]
    internal sealed class ProjectWindowRecord {
      public string Identifier { get; set; }

      public int Left { get; set; }

      public int Top { get; set; }

      public int Right { get; set; }

      public int Bottom { get; set; }

      public char State { get; set; } = 'C';

      public static ProjectWindowRecord Create(string name) => new ProjectWindowRecord { Identifier = name };

      /// <summary>
      /// Value layout is "left, top, right, bottom, state". A missing or blank state falls back to
      /// 'C'.
      /// </summary>
      public static ProjectWindowRecord Read(string key, string value) {
        var p = value.Split(commaChar, 5);
        var s = p[4].Trim();
        return new ProjectWindowRecord {
          Identifier = key,
          Left = int.Parse(p[0]),
          Top = int.Parse(p[1]),
          Right = int.Parse(p[2]),
          Bottom = int.Parse(p[3]),
          State = string.IsNullOrEmpty(s) ? 'C' : s[0]
        };
      }

      public void Write(StringWriter writer) {
        writer.Write(Identifier);
        writer.Write('=');
        writer.Write(Left);
        writer.Write(", ");
        writer.Write(Top);
        writer.Write(", ");
        writer.Write(Right);
        writer.Write(", ");
        writer.Write(Bottom);
        writer.Write(", ");
        writer.Write(State);
        writer.WriteLine();
      }
    }
  }
}

namespace RalsaLin.Vba.Streams {
  /// <summary>
  /// A list of name map records followed by a zero ushort terminator.
  /// </summary>
  internal class ProjectWmStream : BaseVbaObject<ProjectWmStream> {
    private static readonly Validator<ushort>.Equal terminatorValidator = new Validator<ushort>.Equal("Terminator", 0x0000);

    public List<NameMapRecord> NameMaps { get; set; } = new List<NameMapRecord>();

    public static ProjectWmStream CreateEmpty() => new ProjectWmStream();

    public override void Read(BinaryReader reader) {
      // Reads records until exactly the two terminator bytes remain. Assumes the stream is
      // positioned at its start.
      while (reader.BaseStream.Position < reader.BaseStream.Length - 2) {
        NameMaps.Add(NameMapRecord.Create(reader));
      }
      reader.ReadUInt16().Validate(terminatorValidator);
    }

    public override void Write(BinaryWriter writer) {
      foreach (var item in NameMaps) {
        item.Write(writer);
      }
      writer.Write(terminatorValidator.Value);
    }
  }
}

namespace RalsaLin.Vba.Streams {
  internal class VbaProjectStream : BaseVbaObject<VbaProjectStream> {
    private const ushort Signature = 0x61CC;
    private const byte Reserved2 = 0xFF;

    public ushort Version { get; set; } = 0xFFFF;

    public ushort Reserved3 { get; set; }

    public byte[] PerformanceCache { get; set; } = Empty<byte>.Array;

    public static VbaProjectStream CreateEmpty() => new VbaProjectStream();

    /// <summary>
    /// Header layout is signature(2) + version(2) + reserved2(1) + reserved3(2) = 7 bytes.
    /// Everything after that is the performance cache.
    /// </summary>
    public override void Read(BinaryReader reader) {
      var signature = reader.ReadUInt16();
      Debug.Assert(signature == Signature);

      Version = reader.ReadUInt16();

      var reserved2 = reader.ReadByte();
      Debug.Assert(reserved2 == Reserved2);

      Reserved3 = reader.ReadUInt16();
      // Uses the total stream length, so it assumes the read began at position 0.
      PerformanceCache = reader.ReadBytes((int)reader.BaseStream.Length - 7);
    }

    public override void Write(BinaryWriter writer) {
      writer.Write(Signature);

      writer.Write(Version);

      writer.Write(Reserved2);

      writer.Write(Reserved3);
      writer.Write(PerformanceCache);
    }
  }
}
