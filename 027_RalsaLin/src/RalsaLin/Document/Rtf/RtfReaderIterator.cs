/*
 * Runs an RTF token reader in a loop. Each pass first drops a fixed set of unsupported control
 * words and destinations, then offers the current token to the branches callers registered, in the
 * order they were added. Callers register branches (break, skip, conditional, group-end,
 * unconditional break) before calling Iterate. The first branch whose condition holds runs its
 * action, and a Return or Break flow action ends the loop. The iterator shares the format context
 * with the reader helpers: a new group start opens a scope, and a new group end closes its scope
 * only after branch matching.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Document.CustomMarkups;

namespace RalsaLin.Document.Rtf
{
    internal sealed class RtfReaderIterator
    {
        private readonly RtfReader reader;
        private readonly RtfFormatContext formatContext;

        /// <summary>
        /// Set to true by the constructor. When false, the pre-filter in Iterate is bypassed and
        /// every token goes straight to the branches and fallback rules.
        /// </summary>
        public bool SkipUnsupportedTokens { get; set; }
        /// <summary>
        /// Tested in insertion order, and at most one branch runs per loop pass, so an earlier
        /// broad condition hides later ones.
        /// </summary>
        private readonly List<RtfReaderIteratorElement> elements = new List<RtfReaderIteratorElement>();

        /// <summary>
        /// One registered branch. A null Condition never matches, and a null Action is skipped.
        /// </summary>
        private sealed class RtfReaderIteratorElement
        {
            internal Func<bool> Condition { get; private set; }
            internal Action Action { get; private set; }
            internal RtfIteratorFlowAction FlowAction { get; private set; }

            internal RtfReaderIteratorElement(Func<bool> condition, Action action, RtfIteratorFlowAction flowAction)
            {
                Condition = condition;
                Action = action;
                FlowAction = flowAction;
            }
        }

        public RtfReaderIterator(RtfReader reader, RtfFormatContext formatContext)
        {
            if (reader == null)
                throw new ArgumentNullException("reader");
            if (formatContext == null)
                throw new ArgumentNullException("formatContext");

            this.reader = reader;
            this.formatContext = formatContext;

            SkipUnsupportedTokens = true;
        }

        /// <summary>
        /// A break branch has no action and Break flow, so a match ends Iterate without consuming
        /// the token.
        /// </summary>
        public void AddBreakBranch(Func<bool> condition)
        {
            AddConditionalBranch(condition, null, RtfIteratorFlowAction.Break);
        }

        /// <summary>
        /// The action consumes the matching token and the loop continues, so matching tokens are
        /// simply discarded.
        /// </summary>
        public void AddSkipBranch(Func<bool> condition)
        {
            AddConditionalBranch(condition, () =>
            {
                reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);
        }

        /// <summary>
        /// With Return or Break, Iterate ends right after the action. With any other flow, the
        /// action has to advance the reader, or the same token is offered again on the next pass.
        /// </summary>
        public void AddConditionalBranch(Func<bool> condition, Action action, RtfIteratorFlowAction flowAction)
        {
            elements.Add(new RtfReaderIteratorElement(condition, action, flowAction));
        }

        public void AddGroupEndBranch(Action action, RtfIteratorFlowAction flowAction)
        {
            // The break level is recorded when the branch is registered, using the group level at
            // that moment, not when it matches.
            formatContext.StartGroupBreakLevelCheck(formatContext.GroupLevel);
            elements.Add(new RtfReaderIteratorElement(() =>
            {
                // Matches only a group end at or below the recorded break level, so group ends of
                // nested inner groups fall through to other handling.
                return reader.CurrentToken.Type == RtfTokenType.GroupEnd && formatContext.GroupLevel <= formatContext.GroupBreakLevel;
            }, () =>
            {
                // The action is invoked without a null check. The break-level check is closed
                // after it runs.
                action();
                formatContext.EndGroupBreakLevelCheck();
            }, flowAction));
        }

        /// <summary>
        /// Once set, an unmatched token that is not a group boundary ends the loop instead of
        /// reaching the header-key check or the exception.
        /// </summary>
        private bool breakUnconditionally;
        public void AddUnconditionalBreakBranch()
        {
            breakUnconditionally = true;
        }

        /// <summary>
        /// Runs until Eof or until a Return or Break branch matches. Tokens that no branch matches throw
        /// InvalidOperationException unless they are group boundaries, header keys, or
        /// breakUnconditionally is set.
        /// </summary>
        public void Iterate()
        {
            while (reader.CurrentToken.Type != RtfTokenType.Eof)
            {
                // Records a freshly read group end, so ExitScope can run after the branches have
                // seen the token inside its scope.
                bool existedGroupLevel = false;
                // IsNewToken is cleared below, so a token left unconsumed and seen again on the
                // next pass does not enter or exit a scope twice.
                if (reader.IsNewToken)
                {
                    if (reader.CurrentToken.Type == RtfTokenType.GroupStart)
                    {
                        formatContext.EnterScope();
                    }
                    else if (reader.CurrentToken.Type == RtfTokenType.GroupEnd)
                    {
                        existedGroupLevel = true;
                    }
                    reader.IsNewToken = false;
                }

                if (SkipUnsupportedTokens)
                {
                    // Only as the first token of a group. It is consumed together with one
                    // following whitespace-only text token.
                    if (reader.CurrentToken.Key == "insrsid" && reader.IsFirstTokenInGroup)
                    {
                        reader.ReadToken();
                        SkipSpace();
                        continue;
                    }
                    if (reader.CurrentToken.Key == "htmlrtf" && reader.IsFirstTokenInGroup)
                    {
                        reader.ReadToken();
                        continue;
                    }
                    // Consumes the control word, then skips the following group if the next token
                    // opens one.
                    if (reader.CurrentToken.Key == "upr" && reader.IsFirstTokenInGroup)
                    {
                        reader.ReadToken();
                        SkipGroup();
                        continue;
                    }
                    if ((reader.CurrentToken.Type == RtfTokenType.IgnorableDestination || reader.CurrentToken.Type == RtfTokenType.ControlWord) && reader.CurrentToken.Key == "ud")
                    {
                        if (reader.IsFirstTokenInGroup)
                        {
                            reader.ReadToken();
                            continue;
                        }
                    }
                    // Anywhere in a group. A numeric parameter updates the byte count used after
                    // Unicode characters, and a bare uc leaves it unchanged.
                    if (reader.CurrentToken.Key == "uc")
                    {
                        if (reader.CurrentToken.NumericParameter.HasValue)
                        {
                            formatContext.NumberOfBytesAfterUnicodeChar = reader.CurrentToken.NumericParameter.Value;
                        }
                        reader.ReadToken();
                        continue;
                    }
                    // Only the control word itself is dropped, and the rest of its group is
                    // processed normally.
                    if ((reader.CurrentToken.Key == "rs" || reader.CurrentToken.Key == "ch"
                        || reader.CurrentToken.Key == "img" || reader.CurrentToken.Key == "hl") && reader.IsFirstTokenInGroup)
                    {
                        reader.ReadToken();
                        continue;
                    }
                    if (reader.CurrentToken.Key == "txfielddef" && reader.IsFirstTokenInGroup)
                    {
                        reader.ReadToken();
                        continue;
                    }

                    // Unknown control words are dropped wherever they appear.
                    if (RtfReaderHelper.CheckTokenControlWordType(reader.CurrentToken, RtfControlWordTypes.Unknown))
                    {
                        reader.ReadToken();
                        continue;
                    }

                    // A not-supported word that opens a group discards the whole group. This check
                    // comes before the single-token rule below, which would otherwise drop only
                    // the word.
                    if ((reader.CurrentToken.Type == RtfTokenType.IgnorableDestination || reader.CurrentToken.Type == RtfTokenType.ControlWord)
                        && RtfReaderHelper.CheckTokenControlWordType(reader.CurrentToken, RtfControlWordTypes.NotSupported) && reader.IsFirstTokenInGroup)
                    {
                        RtfReaderHelper.ReadToGroupEnd(reader, formatContext);
                        continue;
                    }

                    if (RtfReaderHelper.CheckIgnorableDestinationKeyword(reader.CurrentToken) && reader.IsFirstTokenInGroup)
                    {
                        RtfReaderHelper.ReadToGroupEnd(reader, formatContext);
                        continue;
                    }


                    if (reader.CurrentToken.Type == RtfTokenType.ControlWord && RtfReaderHelper.CheckTokenControlWordType(reader.CurrentToken, RtfControlWordTypes.NotSupported))
                    {
                        reader.ReadToken();
                        continue;
                    }
                }

                // found marks any matching branch, and foundWithReturn marks one whose flow action
                // ends Iterate.
                bool found = false;
                bool foundWithReturn = false;
                foreach (var element in elements)
                {
                    if (element.Condition != null && element.Condition())
                    {
                        if (element.Action != null)
                            element.Action();
                        if (element.FlowAction == RtfIteratorFlowAction.Return || element.FlowAction == RtfIteratorFlowAction.Break)
                            foundWithReturn = true;
                        found = true;
                        break;
                    }
                }

                // Runs even when the matched branch returns, so the scope opened for this group is
                // always closed.
                if (existedGroupLevel)
                    formatContext.ExitScope();
                if (found)
                {
                    if (foundWithReturn)
                        return;
                }
                else if (reader.CurrentToken.Type == RtfTokenType.GroupStart || reader.CurrentToken.Type == RtfTokenType.GroupEnd)
                {
                    // An unmatched group end below an active break level is left unconsumed for an
                    // outer caller. For example, with break level 3 and group level 2 the loop
                    // stops here.
                    if (reader.CurrentToken.Type == RtfTokenType.GroupEnd
                        && formatContext.GroupBreakLevel > 0 && formatContext.GroupLevel < formatContext.GroupBreakLevel)
                    {
                        break;
                    }
                    reader.ReadToken();
                }
                else if (breakUnconditionally)
                {
                    break;
                }
                else if (RtfReaderHelper.IsHeaderTableKey(reader.CurrentToken.Key) || RtfReaderHelper.CheckTokenControlWordType(reader.CurrentToken, RtfControlWordTypes.HeaderInformation))
                {
                    reader.ReadToken();
                }
                else
                {
                    // Uses the token's type and its ToString rendering.
                    throw new InvalidOperationException(string.Format(System.Globalization.CultureInfo.InvariantCulture, "Unexpected '{0}' token: {1}.", reader.CurrentToken.Type, reader.CurrentToken));
                }
            }
        }

        /// <summary>
        /// Key of a text token is its text, so this drops a single text token that is empty or
        /// whitespace only.
        /// </summary>
        private void SkipSpace()
        {
            if (reader.CurrentToken.Type == RtfTokenType.Text && string.IsNullOrEmpty(reader.CurrentToken.Key.Trim()))
                reader.ReadToken();
        }

        /// <summary>
        /// Enters the scope itself because the group start is consumed here, bypassing Iterate's
        /// scope handling. Does nothing if the next token is not a group start.
        /// </summary>
        private void SkipGroup()
        {
            if (reader.CurrentToken.Type == RtfTokenType.GroupStart)
            {
                formatContext.EnterScope();
                reader.ReadToken();
                RtfReaderHelper.ReadToGroupEnd(reader, formatContext);
            }
        }
    }
}
