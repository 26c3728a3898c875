using System;
using System.Collections.Generic;
using System.Globalization;

namespace RalsaLin.Office.Document.Rtf
{
    /// <summary>
    /// Provides the iteration of RTF tokens.
    /// </summary>
    /// <remarks>
    /// This class makes it easier to iterate RTF tokens. Additionally,
    /// it can automatically skip any extra unsupported tokens, and to provide
    /// reader an appropriate values to read the tokens.
    /// </remarks>
    internal sealed class RtfReaderIterator
    {
        #region Declaration

        /// <summary>
        /// Shared with the branch conditions and actions, so skipping a token here moves the
        /// position every branch sees.
        /// </summary>
        private readonly RtfReader reader;
        /// <summary>
        /// Tracks the group nesting and scope stack that Iterate and the group-end branches read
        /// and change.
        /// </summary>
        private readonly RtfFormatContext formatContext;
        /// <summary>
        /// Branches are tried in the order they were added, and the first one whose condition holds
        /// wins.
        /// </summary>
        private readonly List<RtfReaderIteratorElement> elements = new List<RtfReaderIteratorElement>();
        /// <summary>
        /// Once set, it is never cleared, so this iterator stops at the first token no branch and
        /// no skip rule handles.
        /// </summary>
        private bool breakUnconditionally;

        #endregion

        #region Constructors

        public RtfReaderIterator(RtfReader reader, RtfFormatContext formatContext)
        {
            if (reader == null)
            {
                throw new ArgumentNullException("reader");
            }
            if (formatContext == null)
            {
                throw new ArgumentNullException("formatContext");
            }

            this.reader = reader;
            this.formatContext = formatContext;
            // Skipping is on by default, so callers see only supported tokens unless they turn it
            // off.
            this.SkipUnsupportedTokens = true;
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Gets or sets the flag whether unsupported tokens should be skipped when reading.
        /// </summary>
        public bool SkipUnsupportedTokens { get; set; }

        #endregion

        #region Branches

        /// <summary>
        /// Adds a branch to specify when the iteration should be finished.
        /// </summary>
        /// <param name="condition">A function to determine whether this branch should be used.</param>
        public void AddBreakBranch(Func<bool> condition)
        {
            // A break branch has no action, so the matching token is left unread for the caller.
            this.AddConditionalBranch(condition, null, RtfIteratorFlowAction.Break);
        }

        /// <summary>
        /// Adds a branch to skip the given keyword.
        /// </summary>
        /// <param name="condition">A function to determine whether this branch should be used.</param>
        public void AddSkipBranch(Func<bool> condition)
        {
            // Consumes the matching token and keeps looping; without the read the same token would
            // match forever.
            this.AddConditionalBranch(
                condition,
                delegate { this.reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
        }

        /// <summary>
        /// Adds a branch with condition.
        /// </summary>
        /// <param name="condition">A function to determine whether this branch should be used.</param>
        /// <param name="action">An action delegate that is executed when the condition is matched.</param>
        /// <param name="flowAction">The flow control action after execution action of this branch.</param>
        /// <remarks>
        /// The condition function determines whether this branch should be used.
        /// If the condition is matched, the actions are executed.
        /// Then, if <paramref name="flowAction"/> is <see cref="RtfIteratorFlowAction.Break"/>, 
        /// invokes an break statement to leave this loop. Otherwise, continues to <c>while</c> statement.
        /// </remarks>
        public void AddConditionalBranch(Func<bool> condition, Action action, RtfIteratorFlowAction flowAction)
        {
            RtfReaderIteratorElement element = new RtfReaderIteratorElement(condition, action, flowAction);
            this.elements.Add(element);
        }

        public void AddGroupEndBranch(Action action, RtfIteratorFlowAction flowAction)
        {
            // Records the current group level when the branch is added, not when it fires, so the
            // branch must be added while the reader is at the level the group should end at.
            this.formatContext.StartGroupBreakLevelCheck(this.formatContext.GroupLevel);
            RtfReaderIteratorElement element = new RtfReaderIteratorElement(
                delegate
                {
                    // Matches only a group end at or above the recorded level, so closing braces
                    // of deeper nested groups pass through.
                    return ((this.reader.CurrentToken.Type == RtfTokenType.GroupEnd) && (this.formatContext.GroupLevel <= this.formatContext.GroupBreakLevel));
                },
                delegate
                {
                    action();
                    // Clears the recorded level after the caller's action, so the action still
                    // sees it set.
                    this.formatContext.EndGroupBreakLevelCheck();
                },
                flowAction);
            this.elements.Add(element); 
        }

        public void AddUnconditionalBreakBranch()
        {
            // Affects only tokens that no branch matches, and only after group start and group end
            // tokens are handled.
            this.breakUnconditionally = true;
        }

        #endregion

        #region Iterate

        /// <summary>
        /// Holds one branch; the condition is checked each loop and the action runs only on a
        /// match.
        /// </summary>
        private sealed class RtfReaderIteratorElement
        {
            internal Func<bool> Condition { get; private set; }

            internal Action Action { get; private set; }

            internal RtfIteratorFlowAction FlowAction { get; private set; }

            internal RtfReaderIteratorElement(Func<bool> condition, Action action, RtfIteratorFlowAction flowAction)
            {
                this.Condition = condition;
                this.Action = action;
                this.FlowAction = flowAction;
            }
        }

        public void Iterate()
        {
            // Every path through the loop must either read a token, break or throw; a continue
            // without a read would loop on the same token.
            while (this.reader.CurrentToken.Type != RtfTokenType.Eof)
            {
                bool isEndGroup = false;

                // A token is treated as new only once, so a token left unread by a branch does not
                // enter or leave a scope twice.
                if (this.reader.IsNewToken)
                {
                    // マニュアルに記載はないが、{}で囲んだグループはスコープが分かれるので注意する
                    if (this.reader.CurrentToken.Type == RtfTokenType.GroupStart)
                    {
                        this.formatContext.EnterScope();
                    }
                    else if (this.reader.CurrentToken.Type == RtfTokenType.GroupEnd)
                    {
                        isEndGroup = true;
                    }
                    // Cleared here so later passes over the same token skip the scope handling
                    // above.
                    this.reader.IsNewToken = false;
                }

                #region Skip unsupported tokens

                // Skip special tokens
                const bool SkipEnabled = true;
                // Every skip rule below reads at least one token before continuing, so the loop
                // always moves forward.
                if (this.SkipUnsupportedTokens == SkipEnabled)
                {
                    // The following space text token is skipped too, so it does not appear as
                    // content.
                    if ((this.reader.CurrentToken.Key == "insrsid") && this.reader.IsFirstTokenInGroup)
                    {
                        this.reader.ReadToken();
                        this.SkipSpace();
                        continue;
                    }
                    // \htmlrtf...
                    if ((this.reader.CurrentToken.Key == "htmlrtf") && this.reader.IsFirstTokenInGroup)
                    {
                        this.reader.ReadToken();
                        continue;
                    }
                    // \upr{...}...
                    if ((this.reader.CurrentToken.Key == "upr") && this.reader.IsFirstTokenInGroup)
                    {
                        this.reader.ReadToken();
                        // Skips the group that follows the keyword along with it.
                        this.SkipGroup();
                        continue;
                    }
                    // Unicode fallback marker
                    if (((this.reader.CurrentToken.Type == RtfTokenType.IgnorableDestination) || (this.reader.CurrentToken.Type == RtfTokenType.ControlWord))
                        && (this.reader.CurrentToken.Key == "ud") && this.reader.IsFirstTokenInGroup)
                    {
                        this.reader.ReadToken();
                        continue;
                    }
                    // uc = <Unicode Control Symbol>
                    // See RtfFormatContext.NumberOfBytesAfterUnicodeChar
                    if (this.reader.CurrentToken.Key == "uc")
                    {
                        // Without a number the earlier byte count is kept.
                        if (this.reader.CurrentToken.NumericParameter.HasValue)
                        {
                            formatContext.NumberOfBytesAfterUnicodeChar = this.reader.CurrentToken.NumericParameter.Value;
                        }
                        this.reader.ReadToken();
                        continue;
                    }
                    // These keys are skipped only as the first token of a group; elsewhere they
                    // fall through to the later checks.
                    if ((this.reader.CurrentToken.Key == "rs") || (this.reader.CurrentToken.Key == "ch") || (this.reader.CurrentToken.Key == "img") || (this.reader.CurrentToken.Key == "hl"))
                    {
                        if (this.reader.IsFirstTokenInGroup)
                        {
                            this.reader.ReadToken();
                            continue;
                        }
                    }
                    // \txfielddef
                    if ((this.reader.CurrentToken.Key == "txfielddef") && this.reader.IsFirstTokenInGroup)
                    {
                        this.reader.ReadToken();
                        continue;
                    }
                    // Unknown keyword
                    if (RtfReaderHelper.CheckTokenControlWordType(this.reader.CurrentToken, RtfControlWordTypes.Unknown))
                    {
                        // Skip and ignore unknown control and ignorable words
                        this.reader.ReadToken();
                        continue;
                    }
                    // An unsupported destination at the start of a group drops the whole group,
                    // not just the keyword.
                    if ((this.reader.CurrentToken.Type == RtfTokenType.IgnorableDestination) || (this.reader.CurrentToken.Type == RtfTokenType.ControlWord))
                    {
                        // general keyword
                        if (RtfReaderHelper.CheckTokenControlWordType(this.reader.CurrentToken, RtfControlWordTypes.NotSupported)
                            && this.reader.IsFirstTokenInGroup)
                        {
                            // Skip the group if the IgnorableDestination is not supported
                            RtfReaderHelper.ReadToGroupEnd(this.reader, this.formatContext);
                            continue;
                        }
                    }
                    // The rule above handles only unsupported types; this one uses a separate list
                    // of destinations to drop.
                    if (RtfReaderHelper.CheckIgnorableDestinationKeyword(this.reader.CurrentToken)
                        && this.reader.IsFirstTokenInGroup)
                    {
                        // Check the ignorable keyword
                        // Skip the group if the IgnorableDestination is in the list.
                        RtfReaderHelper.ReadToGroupEnd(this.reader, this.formatContext);
                        continue;
                    }
                    // An unsupported control word not at the start of a group drops only itself,
                    // and the text after it is still read.
                    if (this.reader.CurrentToken.Type == RtfTokenType.ControlWord
                        && RtfReaderHelper.CheckTokenControlWordType(this.reader.CurrentToken, RtfControlWordTypes.NotSupported))
                    {
                        // Skip not supported keywords.
                        this.reader.ReadToken();
                        continue;
                    }
                }

                #endregion

                #region Extended iteration

                bool processed = false;
                bool flowBreak = false;
                foreach (RtfReaderIteratorElement element in this.elements)
                {
                    // A null condition never matches, so such a branch is never used.
                    if (element.Condition != null && element.Condition())
                    {
                        if (element.Action != null)
                        {
                            element.Action();
                        }

                        if (element.FlowAction == RtfIteratorFlowAction.Break)
                        {
                            flowBreak = true;
                        }

                        processed = true;
                        // Only the first matching branch runs for a token, so a later branch with
                        // the same condition is never reached.
                        break;
                    }
                }

                if (isEndGroup)
                {
                    // The scope must close before a break leaves the loop, or a group end that
                    // stops the iteration would leave its scope open.
                    this.formatContext.ExitScope(); // This code should be placed before the code leaving the loop.
                }

                if (processed)
                {
                    if (flowBreak)
                    {
                        break;
                    }
                }
                else
                {
                    #endregion

                    #region Read to end of group or other keywords

                    // Continue to read RTF tokens if there is no matched branch.
                    if ((this.reader.CurrentToken.Type == RtfTokenType.GroupStart) || (this.reader.CurrentToken.Type == RtfTokenType.GroupEnd))
                    {
                        // Break at the end of the group even if it has not been
                        // finished yet, because the group specifies breaking.
                        if ((this.reader.CurrentToken.Type == RtfTokenType.GroupEnd)
                            && (this.formatContext.GroupBreakLevel > 0)
                            && (this.formatContext.GroupLevel < this.formatContext.GroupBreakLevel))
                        {
                            // The group end is left unread, so the caller that set the break level
                            // sees it.
                            break;
                        }

                        this.reader.ReadToken();
                        continue;
                    }

                    if (this.breakUnconditionally == true)
                    {
                        break;
                    }

                    if (RtfReaderHelper.IsHeaderTableKey(this.reader.CurrentToken.Key) || RtfReaderHelper.CheckTokenControlWordType(this.reader.CurrentToken, RtfControlWordTypes.HeaderInformation))
                    {
                        // Skip header table keys and header information keywords
                        this.reader.ReadToken();
                        continue;
                    }

                    // Any other token that reaches here stops the whole read with an error.
                    throw new InvalidOperationException(
                        string.Format(CultureInfo.InvariantCulture, "Unexpected '{0}' token: {1}.", this.reader.CurrentToken.Type.ToString(), this.reader.CurrentToken.ToString()));

                    #endregion
                }
            }
        }

        private void SkipSpace()
        {
            // Removes at most one text token made only of white space.
            if (this.reader.CurrentToken.Type == RtfTokenType.Text && string.IsNullOrEmpty(this.reader.CurrentToken.Key.Trim()))
            {
                this.reader.ReadToken();
            }
        }

        private void SkipGroup()
        {
            // Does nothing unless the current token opens a group; the scope it enters is the one
            // the group end closes.
            if (this.reader.CurrentToken.Type == RtfTokenType.GroupStart)
            {
                this.formatContext.EnterScope();
                this.reader.ReadToken();
                RtfReaderHelper.ReadToGroupEnd(this.reader, this.formatContext);
            }
        }

        #endregion
    }
}
