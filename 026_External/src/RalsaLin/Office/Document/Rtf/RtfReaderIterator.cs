/*
 * Holds a reader, a format context and a list of entries, each pairing a condition and an action
 * with a flow action. As shown, the constructor stores none of its arguments, each Add method
 * returns without adding an entry, and Iterate returns at once, so no branch action ever runs.
 * SkipUnsupportedTokens always reads true and ignores assignments.
 */
namespace RalsaLin.Office.Document.Rtf
{
    using System;
    using System.Collections.Generic;

    internal sealed class RtfReaderIterator
    {
        #region Fields

        /// <summary>
        /// These readonly fields are not assigned by the constructor, so they stay null.
        /// </summary>
        private readonly RtfReader reader;
        private readonly RtfFormatContext formatContext;
        private readonly List<RtfReaderIteratorElement> elements;
        /// <summary>
        /// Never assigned anywhere, so it stays false.
        /// </summary>
        private bool breakUnconditionally;
        /// <summary>
        /// Starts true and no member writes it, so CanSkipUnsupportedToken always returns true.
        /// </summary>
        private bool ignoreUnsupportedTokens = true;

        #endregion

        #region Constructs

        public RtfReaderIterator(RtfReader reader, RtfFormatContext formatContext)
        {
        }

        #endregion

        #region Properties

        public bool SkipUnsupportedTokens
        {
            get { return true; }
            // Discards the assigned value, so setting false changes neither this getter nor
            // ignoreUnsupportedTokens.
            set { }
        }

        #endregion

        #region RtfReaderIteratorElement

        /// <summary>
        /// Its constructor stores nothing, so its getters return null and the default flow action
        /// whatever was passed in.
        /// </summary>
        private sealed class RtfReaderIteratorElement
        {
            #region Fields

            private Func<bool> condition;
            private Action action;
            private RtfIteratorFlowAction flowAction;

            #endregion

            #region Constructs

            internal RtfReaderIteratorElement(Func<bool> condition, Action action, RtfIteratorFlowAction flowAction)
            {
            }

            #endregion

            #region Properties

            internal Func<bool> Condition
            {
                get { return null; }
                private set { }
            }

            internal Action Action
            {
                get { return null; }
                private set { }
            }

            internal RtfIteratorFlowAction FlowAction
            {
                get { return default(RtfIteratorFlowAction); }
                private set { }
            }

            #endregion
        }

        #endregion

        #region Methods

        public void AddBreakBranch(Func<bool> condition)
        {
        }

        public void AddSkipBranch(Func<bool> condition)
        {
        }

        public void AddConditionalBranch(Func<bool> condition, Action action, RtfIteratorFlowAction flowAction)
        {
        }

        public void AddGroupEndBranch(Action action, RtfIteratorFlowAction flowAction)
        {
        }

        public void AddUnconditionalBreakBranch()
        {
        }

        /// <summary>
        /// Returns immediately: no condition is evaluated, no token is read and no skip helper is
        /// called.
        /// </summary>
        public void Iterate()
        {
        }

        private void SkipSpace()
        {
        }

        private void SkipGroup()
        {
        }

        private void SkipUnsupportedToken()
        {
        }

        private bool CanSkipUnsupportedToken()
        {
            return this.ignoreUnsupportedTokens;
        }

        #endregion
    }
}
