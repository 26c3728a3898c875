/*
 * Describes a picture placed inline with the text, the non-floating kind of Layout. It carries no
 * settings of its own, so it reports IsFloating as false and shows "Inline" in the debugger.
 * CreateInstance supplies a fresh InlineLayout when the base class needs a new instance.
 */
namespace RalsaLin.Office.Document
{
    using RalsaLin.Office.Document.Internal;
    using System.Diagnostics;

    /// <summary>
    /// Represents inline layout properties for a picture.
    /// </summary>
    public sealed class InlineLayout : Layout
    {
        #region Layout

        #region IShapeLayout

        public override bool IsFloating
        {
            get
            {
                return
                    false;
            }
        }

        #endregion

        #region IDebugView

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override string DebuggerDisplay
        {
            get
            {
                return
                    "Inline";
            }
        }

        #endregion

        protected override Layout CreateInstance()
        {
            return
                new InlineLayout();
        }

        #endregion
    }
}
