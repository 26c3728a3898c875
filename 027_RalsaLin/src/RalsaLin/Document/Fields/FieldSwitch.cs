namespace RalsaLin.Document.Fields
{
    using System;
    using System.Collections.Generic;
    using System.Text.RegularExpressions;

    /// <summary>
    /// Represents a switch in a field instruction.
    /// </summary>
    internal struct FieldSwitch
    {
        /// <summary>
        /// Parses field instructions into a list of field switches. 
        /// </summary>
        /// <param name="fieldInstruction">The field instruction that shall be parsed.</param>
        /// <returns>A list of field switches.</returns>
        public static IEnumerable<FieldSwitch> Parse(string fieldInstruction)
        {
            // Each regex match yields one switch: either a backslash switch with an optional
            // argument, or a bare argument whose switch character is empty. Matches are produced
            // lazily, so nothing is parsed until the result is enumerated.
            foreach (Match match in fieldInstructionRegex.Matches(fieldInstruction))
            {
                // the scope of the field switch is defined by the predecessing switch character (e.g. \@);
                // if there is no predecessing switch character, the field argument belongs to the general switch

                // parse field switch character
                var fieldSwitchCharacter = match.Groups["SwitchCharacter"].Value;

                // parse field argument, preferring an "unquoted" field argument, but falling back to the quoted field argument if necessary
                var fieldArgument = ResolveFieldArgument(
                  match.Groups["FieldArgument"].Value,
                  match.Groups["QuotedFieldArgument"].Value);

                // return the field switch for evaluation
                yield return new FieldSwitch(fieldSwitchCharacter, fieldArgument);
            }
        }

        /// <summary>
        /// Returns all arguments to field switches of the same type.
        /// </summary>
        /// <param name="fieldSwitchCharacter">The field switch, whose arguments shall be returned.</param>
        /// <param name="fieldInstruction">The field instruction that shall be parsed.</param>
        /// <returns>A list of all field switch arguments for the specifies field switch.</returns>
        public static IEnumerable<string> GetFieldSwitchArguments(
            string fieldSwitchCharacter, string fieldInstruction)
        {
            // Parse is run again on every enumeration, so callers that iterate twice parse the
            // instruction twice.
            foreach (var fieldSwitch in Parse(fieldInstruction))
            {
                // FieldSwitchCharacter is already lower-cased, so the case-insensitive comparison
                // only matters for the caller's argument, e.g. "L" finds "\l".
                if (string.Equals(fieldSwitch.FieldSwitchCharacter, fieldSwitchCharacter,
                    StringComparison.OrdinalIgnoreCase))
                {
                    yield return fieldSwitch.FieldArgument;
                }
            }
        }

        /// <summary>
        /// FieldSwitchType.FieldSpecific cannot be passed here because GetFieldSwitchCharacter
        /// throws for it; use the string overload for letter switches.
        /// </summary>
        public static IEnumerable<string> GetFieldSwitchArguments(
            FieldSwitchType fieldSwitchType, string fieldInstruction)
        {
            return GetFieldSwitchArguments(GetFieldSwitchCharacter(fieldSwitchType), fieldInstruction);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="FieldSwitch"/> structure.
        /// </summary>
        /// <param name="fieldSwitchCharacter">The switch character of the field switch.</param>
        /// <param name="fieldArgument">The argument of the field switch.</param>
        private FieldSwitch(string fieldSwitchCharacter, string fieldArgument)
        {
            this.fieldSwitchCharacter = fieldSwitchCharacter;
            this.fieldArgument = fieldArgument;
        }

        /// <summary>
        /// Gets the field switch character that defines the scope of the field switch.
        /// </summary>
        public string FieldSwitchCharacter => fieldSwitchCharacter?.ToLower() ?? string.Empty;

        /// <summary>
        /// Gets the argument of the field switch.
        /// </summary>
        public string FieldArgument => fieldArgument ?? string.Empty;

        /// <summary>
        /// Resolves the type of field switch by examining the switch character involved.
        /// </summary>
        /// <param name="fieldSwitchCharacter">
        /// The character following the backslash
        /// in the field switch to resolve the type of.
        /// </param>
        /// <returns>The <see cref="FieldSwitchType"/> of the <paramref name="fieldSwitchCharacter"/>.</returns>
        private static FieldSwitchType GetFieldSwitchType(string fieldSwitchCharacter)
        {
            // This receives the raw stored character, not the lower-cased property, and a null
            // character falls to FieldSpecific rather than None. Because letters always map to
            // FieldSpecific, the case of the character does not change the result.
            switch (fieldSwitchCharacter)
            {
                case "@":
                    return FieldSwitchType.DateTime;
                case "#":
                    return FieldSwitchType.Numeric;
                case "*":
                    return FieldSwitchType.General;
                // A bare argument matched without a preceding backslash gets an empty switch
                // character, so it reports None.
                case "":
                    return FieldSwitchType.None;
                default:
                    return FieldSwitchType.FieldSpecific;
            }
        }

        private static string GetFieldSwitchCharacter(FieldSwitchType fieldSwitchType)
        {
            switch (fieldSwitchType)
            {
                case FieldSwitchType.DateTime:
                    return "@";
                case FieldSwitchType.Numeric:
                    return "#";
                case FieldSwitchType.General:
                    return "*";
                case FieldSwitchType.None:
                    return string.Empty;
                case FieldSwitchType.FieldSpecific:
                    // Every letter switch maps to FieldSpecific, so there is no single character
                    // to return for it.
                    throw new InvalidOperationException("Cannot unambiguously convert field switch type to field switch character. Use overload with field switch character instead.");
                default:
                    throw new InvalidOperationException("Not supported field switch type.");
            }
        }

        /// <summary>
        /// Gets the <see cref="FieldSwitchType"/> of this field switch.
        /// </summary>
        public FieldSwitchType FieldSwitchType
        {
            get { return GetFieldSwitchType(fieldSwitchCharacter); }
        }
        /// <summary>
        /// Returns the string representation of the current <see cref="FieldSwitch"/>.
        /// </summary>
        /// <returns>The string representation of the current <see cref="FieldSwitch"/>.</returns>
        public override string ToString()
        {
            // The raw field is tested, so a switch with no argument prints as "\x " with a
            // trailing space.
            if (!string.IsNullOrEmpty(fieldSwitchCharacter))
                return "\\" + this.FieldSwitchCharacter
                    + " " + this.FieldArgument;
            else
                return this.FieldArgument;
        }

        /// <summary>
        /// Resolves the field argument to either the <paramref name="fieldArgument"/> itself if it is not empty or 
        /// the <paramref name="quotedFieldArgument"/> if it is.
        /// </summary>
        /// <param name="fieldArgument">An "unquoted" field argument, which is preferred.</param>
        /// <param name="quotedFieldArgument">A quoted field argument, which serves as a fallback.</param>
        /// <returns>The resolved field argument.</returns>
        private static string ResolveFieldArgument(string fieldArgument, string quotedFieldArgument)
        {
            // The unquoted group wins whenever it captured text. An empty quoted argument ("")
            // therefore resolves to an empty string.
            if (string.IsNullOrEmpty(fieldArgument))
                return UnquoteFieldArgument(quotedFieldArgument);
            else
                return fieldArgument;
        }

        private static string UnquoteFieldArgument(string quotedFieldArgument)
        {
            // Backslash pairs are collapsed before escaped quotes are handled, so the input \\"
            // becomes \" in the result.
            return quotedFieldArgument.Replace("\\\\", "\\").Replace(@"\""", "\"");
        }

        /// <summary>
        /// The character following the backslash
        /// determines how to interpret a field switch.
        /// </summary>
        private readonly string fieldSwitchCharacter;

        /// <summary>
        /// The field argument of the field switch. Optional.
        /// </summary>
        private readonly string fieldArgument;

        /// <summary>
        /// The inner field switch pattern.
        /// </summary>
        private const string SwitchCharacterPattern =
            @"(\\(?<SwitchCharacter>!|@|#|\*|\w{1,2}))";

        /// <summary>
        /// A pattern that describes an "unquoted" field argument.
        /// </summary>
        private const string UnquotedFieldArgumentPattern =
            @"(?<FieldArgument>(?!\\(!|@|#|\*|\w{1,2}))[^\s\\]+)";

        /// <summary>
        /// A pattern that describes a quoted field argument.
        /// </summary>
        private const string QuotedFieldArgumentPattern =
            @"("""
            + @"(?<QuotedFieldArgument>"
            + @"((\\(""|\\))"
            + @"|[^""])*)"
            + @""")";

        /// <summary>
        /// A pattern that describes the argument of a field switch.
        /// </summary>
        private const string FieldArgumentPattern =
            "((\"(?<QuotedFieldArgument>((\\\\(\"|\\\\))|[^\"])*)\")|(?<FieldArgument>(?!\\\\(!|@|#|\\*|\\w{1,2}))[^\\s\\\\]+))";

        /// <summary>
        /// A pattern that describes a field switch.
        /// </summary>
        private const string SwitchPattern =
            @"(" + SwitchCharacterPattern                     // Switch Character
            + @"\s*"                                          // whitespace between a switch and its argument (optional)
            + FieldArgumentPattern + @"?)";                   // Argument (an optional)

        /// <summary>
        /// A pattern that describes a field instruction.
        /// </summary>
        private const string FieldInstructionPattern = @"\s*"
            + @"(" + SwitchPattern
            + @"|" + FieldArgumentPattern
            + @")\s*";

        /// <summary>
        /// A <see cref="Regex"/> object that matches field switches in a field instruction.
        /// </summary>
        private static readonly Regex fieldInstructionRegex =
            new Regex(FieldInstructionPattern, RegexOptions.CultureInvariant | RegexOptions.Compiled);
    }
}
