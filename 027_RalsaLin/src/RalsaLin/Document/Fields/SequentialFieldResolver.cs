namespace RalsaLin.Document.Fields
{
    using System;
    using System.Linq;
    using System.Text.RegularExpressions;
    using RalsaLin.Document;

    /// <summary>
    /// A class resolving SEQUENCE fields.
    /// </summary>
    internal class SequentialFieldResolver
    {
        /// <summary>
        /// A regular expression to match numbers in style names.
        /// </summary>
        private static Regex numberRegex = new Regex(@"\d+", RegexOptions.Compiled);

        /// <summary>
        /// Stores information about the state of a sequence field.
        /// </summary>
        private class SequenceState
        {
            /// <summary>
            /// The counter starts at 0, so the first plain increment yields 1.
            /// </summary>
            public int CurrentNumber;

            /// <summary>
            /// This holds the lowest heading number (the most important heading) seen since the
            /// sequence last advanced, or null if no heading was seen.
            /// </summary>
            public int? PreviousMostImportantHeader;
        }

        /// <summary>
        /// Stores all of the Sequential Field Information
        /// </summary>
        private class SequentialFieldInfo
        {
            public bool repeatPrecedingNumber;
            public bool hideResult;
            public int? resetAt;
            public int? resetAtHeadingLevel;
            public string format;
            public string sequenceName;
        }

        /// <summary>
        /// The document of this <see cref="SequentialFieldResolver"/>.
        /// </summary>
        private readonly DocumentModel document;

        /// <summary>
        /// Stores the state of all occurring sequence fields.
        /// </summary>
        private System.Collections.Generic.IDictionary<string, SequenceState> sequenceNumbers =
            new System.Collections.Generic.Dictionary<string, SequenceState>();

        /// <summary>
        /// Initializes a new instance of the <see cref="SequentialFieldResolver"/> class.
        /// </summary>
        /// <param name="document">The document the fields live in.</param>
        public SequentialFieldResolver(DocumentModel document)
        {
            this.document = document;
        }

        /// <summary>
        /// Evaluates a Seq field and returns the appropriate <see cref="Inline"/>.
        /// </summary>
        /// <param name="field">The Seq field to resolve.</param>
        /// <returns>The <see cref="Inline"/> that stores the field result.</returns>
        public Inline Resolve(Field field)
        {
            // Only SEQ fields are accepted. Update performs no such check.
            if (field.FieldType != FieldType.Seq)
                throw new InvalidOperationException();

            // The parse is lazy and is enumerated more than once by CreateSequenceFieldInfo.
            var switches = FieldSwitch.Parse(field.GetInstructionText());

            var sequentialFieldInfo = this.CreateSequenceFieldInfo(switches);

            // The sequence advances on every call, so resolving the same field twice counts it
            // twice.
            UpdateSequence(sequentialFieldInfo);

            // UpdateSequence always creates the state for this name, so the lookup cannot miss.
            return this.GetResultRun(field, this.sequenceNumbers[sequentialFieldInfo.sequenceName].CurrentNumber,
                sequentialFieldInfo.hideResult, sequentialFieldInfo.format);
        }

        public int Update(Field field, out bool hidden)
        {
            var switches = FieldSwitch.Parse(field.GetInstructionText());

            var sequentialFieldInfo = this.CreateSequenceFieldInfo(switches);

            UpdateSequence(sequentialFieldInfo);

            hidden = sequentialFieldInfo.hideResult;
            return this.sequenceNumbers[sequentialFieldInfo.sequenceName].CurrentNumber;
        }

        /// <summary>
        /// Handles the creation of the Switches object
        /// </summary>
        /// <param name="switches">The switches to check</param>
        /// <returns>An object representing all possible switches.</returns>
        private SequentialFieldInfo CreateSequenceFieldInfo(System.Collections.Generic.IEnumerable<FieldSwitch> switches)
        {
            // All fields default to off or null, meaning a plain increment with the default
            // format.
            var sequentialFieldInfo = new SequentialFieldInfo();

            // the general switch holds the sequence name
            sequentialFieldInfo.sequenceName = switches.FirstOrDefault(
                fieldSwitch => fieldSwitch.FieldSwitchType == FieldSwitchType.None).FieldArgument
              ?? "";

            // parse other switches
            foreach (var fieldSwitch in switches)
            {
                if (fieldSwitch.FieldSwitchType == FieldSwitchType.FieldSpecific)
                {
                    int parsedHeadingLevel;

                    switch (fieldSwitch.FieldSwitchCharacter)
                    {
                        case "c":
                            sequentialFieldInfo.repeatPrecedingNumber = true;
                            break;
                        case "h":
                            sequentialFieldInfo.hideResult = true;
                            break;
                        case "r":
                            {
                                // intentionally use fieldSwitch.FieldArgument, because we check null instead of IsNullOrEmpty
                                if (fieldSwitch.FieldArgument == null)
                                {
                                    // reset at the current level, which we don't do here, but in the counting procedure below
                                    sequentialFieldInfo.resetAt = 0;

                                    // continue with next switch
                                    break;
                                }

                                // inspect field switch argument
                                int parsedNumber;
                                // A non-numeric argument resets the sequence to 1; for example "\r
                                // x" gives 1 and "\r 5" gives 5.
                                sequentialFieldInfo.resetAt = int.TryParse(fieldSwitch.FieldArgument, out parsedNumber)
                                    ? parsedNumber
                                    : 1;
                            }
                            break;
                        case "s":
                            {
                                if (fieldSwitch.FieldArgument == null)
                                {
                                    break;
                                }

                                // A non-numeric \s argument is ignored, leaving the heading reset
                                // unset.
                                if (int.TryParse(fieldSwitch.FieldArgument, out parsedHeadingLevel))
                                {
                                    sequentialFieldInfo.resetAtHeadingLevel = parsedHeadingLevel;
                                }
                            }
                            break;
                    }
                }
                else if (fieldSwitch.FieldSwitchType == FieldSwitchType.General)
                {
                    // If several \* switches appear, the last one wins.
                    sequentialFieldInfo.format = fieldSwitch.FieldArgument;
                }
            }

            return sequentialFieldInfo;
        }

        /// <summary>
        /// Updates the sequence information based on switches.
        /// </summary>
        /// <param name="sequentialFieldInfo"></param>
        private void UpdateSequence(SequentialFieldInfo sequentialFieldInfo)
        {
            // lookup or create sequence state
            SequenceState sequenceState;
            // Each sequence name keeps its own independent counter.
            if (!this.sequenceNumbers.TryGetValue(sequentialFieldInfo.sequenceName, out sequenceState))
            {
                sequenceState = new SequenceState();
                this.sequenceNumbers[sequentialFieldInfo.sequenceName] = sequenceState;
            }

            // recalculate the current number of the sequence
            this.UpdateSequenceState(
                sequenceState,
                sequentialFieldInfo.repeatPrecedingNumber,
                sequentialFieldInfo.resetAt,
                sequentialFieldInfo.resetAtHeadingLevel);
        }

        /// <summary>
        /// The heading state is read and then cleared before any early return, so even a \c field
        /// ends the current heading window.
        /// </summary>
        private void UpdateSequenceState(SequenceState sequenceState, bool repeatPrecedingNumber, int? resetAt,
            int? resetAtHeadingLevel)
        {
            // Resetting at the current outline level is handled here because
            // the SequentialFieldResolver is not aware of the outline level (see ParagraphStarted instead).
            int? previousMostImportantHeader = sequenceState.PreviousMostImportantHeader;

            // reset the information regarding outline level
            // (newly defined as each paragraph is processed)
            sequenceState.PreviousMostImportantHeader = null;

            // always repeat the preceding number?
            if (repeatPrecedingNumber)
                return;

            // switch 's' has precedence over 'r'
            if (resetAtHeadingLevel != null)
            {
                // next number is:
                //  - 1, if PreviousMostImportantHeader <= specified header level
                //  - Next, if PreviousMostImportantHeader > specified header level
                if (previousMostImportantHeader <= resetAtHeadingLevel)
                    sequenceState.CurrentNumber = 1;
                else
                    sequenceState.CurrentNumber++;
            }
            else if (resetAt != null)
            {
                // reset the sequence
                sequenceState.CurrentNumber = (int)resetAt;
            }
            else
            {
                // next number in sequence
                sequenceState.CurrentNumber++;
            }
        }

        /// <summary>
        /// Returns a run for the species field result.
        /// </summary>
        /// <param name="field">The field to examine.</param>
        /// <param name="number">
        /// The number as result of the field evaluation.
        /// </param>
        /// <param name="hideResult">Indicates whether to return a hidden run.</param>
        /// <param name="format">A format string.</param>
        /// <returns>A <see cref="Run"/> that shows field result.</returns>
        private Run GetResultRun(Field field, int number, bool hideResult, string format)
        {
            // MERGEFORMAT is a formatting flag, not a number format, so it still counts as "no
            // format" for hiding.
            bool mergeFormat = string.Equals(format, "MERGEFORMAT", StringComparison.OrdinalIgnoreCase);
            // A hidden result is shown only when some other general format is present. Otherwise
            // an empty run is returned and the counter has still advanced.
            if (hideResult && (format == null || mergeFormat))
            {
                // return a run that shows nothing
                return new Run(document);
            }

            // mergeFormat decides whether formatting comes from the existing result or from the
            // field code; see FieldResolver.
            var resultFormatting = FieldResolver.GetCharacterFormatting(field, mergeFormat);

            // format number according to specified general switches, use Arabic by default
            string num = NumberFormatter.Format(number, format, "G");

            // return a run that shows the result
            return new Run(this.document, num) { CharacterFormat = resultFormatting.Clone(), ParentCollection = field.ResultInlines };
        }
        /// <summary>
        /// Updates the "PreviousMostImportantHeader" information of the sequence fields.
        /// </summary>
        /// <param name="para">The paragraph to examine.</param>
        public void ParagraphStarted(Paragraph para)
        {
            // This must be called for every paragraph before that paragraph's fields are resolved,
            // so that \s resets see headings that came before the field.
            int? headerLevel = this.GetStyleHeadingLevel(para.ParagraphFormat.Style);

            if (headerLevel.HasValue)
            {
                // Only sequences that already exist are updated. A sequence first used after a
                // heading does not see that heading.
                foreach (SequenceState sequenceState in this.sequenceNumbers.Values)
                {
                    // Keeping the minimum means the most important heading wins; for example,
                    // Heading 3 followed by Heading 1 stores 1.
                    sequenceState.PreviousMostImportantHeader = Math.Min(
                        sequenceState.PreviousMostImportantHeader ?? int.MaxValue, headerLevel.Value);
                }
            }
        }

        /// <summary>
        /// Checks if the style is a heading style and gets its level.
        /// </summary>
        /// <param name="style">The style to check</param>
        /// <returns>Null if no heading, an integer value otherwise.</returns>
        private int? GetStyleHeadingLevel(Style style)
        {
            // Any style whose name contains "heading" qualifies, matched case-insensitively. The
            // first run of digits gives the level, so "Heading 2" gives 2. A style with a null
            // name would throw here.
            if (style != null && style.Name.ToLower().Contains("heading"))
            {
                Match match = numberRegex.Match(style.Name);
                if (match.Length > 0)
                    return int.Parse(match.Value);
            }
            return null;
        }
    }
}
