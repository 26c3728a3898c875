namespace RalsaLin.Document.Fields
{
    using System;
    using System.Diagnostics;
    using System.Globalization;
    using RalsaLin.Document;

    /// <summary>
    /// Evaluates a TC field instruction and provides access to its switches and arguments.
    /// </summary>
    internal sealed class TcSwitches
    {
        /// <summary>
        /// Gets the text of the table of content item. Optional.
        /// </summary>
        public string Text { get; private set; }
        
        /// <summary>
        /// Gets a unique identifier indicating a table of content. Optional.
        /// </summary>
        public string UniqueIdentifier { get; private set; }
        /// <summary>
        /// Gets the outline level of the table of content item. Conditional.
        /// </summary>
        public OutlineLevel OutlineLevel { get; private set; }

        /// <summary>
        /// Gets a value indicating whether to omit the page number reference. Optional.
        /// </summary>
        public bool OmitPageNumber { get; private set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="TcSwitches"/> class from the specifed field
        /// instruction in <paramref name="tcInstructionText"/>.
        /// </summary>
        /// <param name="tcInstructionText">The field instruction that shall be evaluated.</param>
        public TcSwitches(string tcInstructionText)
        {
            // Level 1 is the default whenever there is no \l switch or no valid one.
            this.OutlineLevel = OutlineLevel.Level1;

            bool first = true;

            // evaluate field instruction
            foreach (var fieldSwitch in FieldSwitch.Parse(tcInstructionText))
            {
                if (first)
                {
                    // first switch indicates the switch-less text of the TOC entry

                    // do nothing if the first field switch is with a field specific switch character
                    // inconsistent with a TC field instruction
                    if (fieldSwitch.FieldSwitchType != FieldSwitchType.None)
                    {
                        // If the first item is a switch, the whole instruction is ignored and
                        // every property keeps its default, including a null Text.
                        return;
                    }

                    // Only the first bare argument becomes Text; later bare arguments fall through
                    // the switch below and are ignored.
                    this.Text = fieldSwitch.FieldArgument.Trim();

                    first = false;
                }
                else
                {
                    // evaluate other switches
                    switch (fieldSwitch.FieldSwitchCharacter)
                    {
                        case "n":
                            this.OmitPageNumber = true;
                            break;
                        case "f":
                            if (string.IsNullOrEmpty(fieldSwitch.FieldArgument))
                                break;

                            this.UniqueIdentifier = fieldSwitch.FieldArgument;
                            break;
                        case "l":
                            if (string.IsNullOrEmpty(fieldSwitch.FieldArgument)) 
                                break;

                            // evaluate field switch argument
                            int outlineLevel;
                            // Only the first character is parsed, so "12" gives level 1. "0" is
                            // accepted and cast to an outline level without any range check.
                            if (int.TryParse(fieldSwitch.FieldArgument[0].ToString(), NumberStyles.None, CultureInfo.InvariantCulture, out outlineLevel))
                            {
                                this.OutlineLevel = (OutlineLevel)outlineLevel;
                            }
                            else
                            {
                                // Any non-digit first character is not a valid level, so the
                                // default level 1 applies.
                                this.OutlineLevel = OutlineLevel.Level1;
                            }

                            break;
                    }
                }
            }
        }
    }
}
