/*
 * Holds a flat record of string values in numbered properties and has no behaviour of its own. A
 * caller creates an instance with the empty constructor, then assigns and reads the properties
 * directly. Each property is an independent auto-property, so nothing links one slot to another.
 * No value is checked, trimmed or converted on the way in or out. An unassigned property reads as
 * null rather than as an empty string, so readers must handle both cases.
 */
using System.Windows.Forms;
using Microsoft.VisualBasic;
using GemBox.Pdf;

namespace Torlavo.Virtualisation
{
  /// <summary>
  /// Declares 152 string properties: Data_00, then Data_0 through Data_150. Instances are mutable
  /// and have no locking, so an instance shared between threads needs outside synchronisation.
  /// </summary>
  public class C_Z_Tantiemes_Liste
  {
    /// <summary>
    /// Assigns nothing, so every property starts as null. An object initializer sets only the slots
    /// it names and leaves the rest null.
    /// </summary>
    public C_Z_Tantiemes_Liste()
    {
    }

    /// <summary>
    /// Data_00 and Data_0 are separate properties, each with its own backing field, and writing one
    /// leaves the other unchanged. Code that turns an index into a name must choose between them
    /// explicitly: for index 0, the pattern "Data_" + i produces Data_0 and never Data_00.
    /// </summary>
    public string Data_00
    {
      get;
      set;
    }

    /// <summary>
    /// From here the suffix runs from 0 to 150 with no gaps or zero padding, giving 151 slots. The
    /// name for slot n is "Data_" + n, so a reflection lookup such as GetProperty("Data_" + n)
    /// finds a property for n from 0 to 150 and returns null for n = 151 or above.
    /// </summary>
    public string Data_0 { get; set; }

    public string Data_1 { get; set; }

    public string Data_2 { get; set; }

    public string Data_3 { get; set; }

    public string Data_4 { get; set; }

    public string Data_5 { get; set; }

    public string Data_6 { get; set; }

    public string Data_7 { get; set; }

    public string Data_8 { get; set; }

    public string Data_9 { get; set; }

    public string Data_10 { get; set; }

    public string Data_11 { get; set; }

    public string Data_12 { get; set; }

    public string Data_13 { get; set; }

    public string Data_14 { get; set; }

    public string Data_15 { get; set; }

    public string Data_16 { get; set; }

    public string Data_17 { get; set; }

    public string Data_18 { get; set; }

    public string Data_19 { get; set; }

    public string Data_20 { get; set; }

    public string Data_21 { get; set; }

    public string Data_22 { get; set; }

    public string Data_23 { get; set; }

    public string Data_24 { get; set; }

    public string Data_25 { get; set; }

    public string Data_26 { get; set; }

    public string Data_27 { get; set; }

    public string Data_28 { get; set; }

    public string Data_29 { get; set; }

    public string Data_30 { get; set; }

    public string Data_31 { get; set; }

    public string Data_32 { get; set; }

    public string Data_33 { get; set; }

    public string Data_34 { get; set; }

    public string Data_35 { get; set; }

    public string Data_36 { get; set; }

    public string Data_37 { get; set; }

    public string Data_38 { get; set; }

    public string Data_39 { get; set; }

    public string Data_40 { get; set; }

    public string Data_41 { get; set; }

    public string Data_42 { get; set; }

    public string Data_43 { get; set; }

    public string Data_44 { get; set; }

    public string Data_45 { get; set; }

    public string Data_46 { get; set; }

    public string Data_47 { get; set; }

    public string Data_48 { get; set; }

    public string Data_49 { get; set; }

    /// <summary>
    /// Every slot is typed as string. A number or date stored here stays as text, and any parsing
    /// or formatting of it happens in the caller, not in this class.
    /// </summary>
    public string Data_50 { get; set; }

    public string Data_51 { get; set; }

    public string Data_52 { get; set; }

    public string Data_53 { get; set; }

    public string Data_54 { get; set; }

    public string Data_55 { get; set; }

    public string Data_56 { get; set; }

    public string Data_57 { get; set; }

    public string Data_58 { get; set; }

    public string Data_59 { get; set; }

    public string Data_60 { get; set; }

    public string Data_61 { get; set; }

    public string Data_62 { get; set; }

    public string Data_63 { get; set; }

    public string Data_64 { get; set; }

    public string Data_65 { get; set; }

    public string Data_66 { get; set; }

    public string Data_67 { get; set; }

    public string Data_68 { get; set; }

    public string Data_69 { get; set; }

    public string Data_70 { get; set; }

    public string Data_71 { get; set; }

    public string Data_72 { get; set; }

    public string Data_73 { get; set; }

    public string Data_74 { get; set; }

    public string Data_75 { get; set; }

    public string Data_76 { get; set; }

    public string Data_77 { get; set; }

    public string Data_78 { get; set; }

    public string Data_79 { get; set; }

    public string Data_80 { get; set; }

    public string Data_81 { get; set; }

    public string Data_82 { get; set; }

    public string Data_83 { get; set; }

    public string Data_84 { get; set; }

    public string Data_85 { get; set; }

    public string Data_86 { get; set; }

    public string Data_87 { get; set; }

    public string Data_88 { get; set; }

    public string Data_89 { get; set; }

    public string Data_90 { get; set; }

    public string Data_91 { get; set; }

    public string Data_92 { get; set; }

    public string Data_93 { get; set; }

    public string Data_94 { get; set; }

    public string Data_95 { get; set; }

    public string Data_96 { get; set; }

    public string Data_97 { get; set; }

    public string Data_98 { get; set; }

    public string Data_99 { get; set; }

    /// <summary>
    /// Slots above 99 follow the same pattern with three-digit suffixes. Sorting the names as plain
    /// text puts Data_100 before Data_11, so code that orders slots by name must compare the
    /// numeric suffix.
    /// </summary>
    public string Data_100 { get; set; }

    public string Data_101 { get; set; }

    public string Data_102 { get; set; }

    public string Data_103 { get; set; }

    public string Data_104 { get; set; }

    public string Data_105 { get; set; }

    public string Data_106 { get; set; }

    public string Data_107 { get; set; }

    public string Data_108 { get; set; }

    public string Data_109 { get; set; }

    public string Data_110 { get; set; }

    public string Data_111 { get; set; }

    public string Data_112 { get; set; }

    public string Data_113 { get; set; }

    public string Data_114 { get; set; }

    public string Data_115 { get; set; }

    public string Data_116 { get; set; }

    public string Data_117 { get; set; }

    public string Data_118 { get; set; }

    public string Data_119 { get; set; }

    public string Data_120 { get; set; }

    public string Data_121 { get; set; }

    public string Data_122 { get; set; }

    public string Data_123 { get; set; }

    public string Data_124 { get; set; }

    public string Data_125 { get; set; }

    public string Data_126 { get; set; }

    public string Data_127 { get; set; }

    public string Data_128 { get; set; }

    public string Data_129 { get; set; }

    public string Data_130 { get; set; }

    public string Data_131 { get; set; }

    public string Data_132 { get; set; }

    public string Data_133 { get; set; }

    public string Data_134 { get; set; }

    public string Data_135 { get; set; }

    public string Data_136 { get; set; }

    public string Data_137 { get; set; }

    public string Data_138 { get; set; }

    public string Data_139 { get; set; }

    public string Data_140 { get; set; }

    public string Data_141 { get; set; }

    public string Data_142 { get; set; }

    public string Data_143 { get; set; }

    public string Data_144 { get; set; }

    public string Data_145 { get; set; }

    public string Data_146 { get; set; }

    public string Data_147 { get; set; }

    public string Data_148 { get; set; }

    public string Data_149 { get; set; }

    /// <summary>
    /// Data_150 is the last slot. There is no indexer or collection behind these properties, so
    /// storing more values needs another property declared in the same pattern.
    /// </summary>
    public string Data_150 { get; set; }
  }
}
