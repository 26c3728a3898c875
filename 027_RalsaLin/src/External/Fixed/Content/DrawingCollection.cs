/*
 * Holds the child drawings of one GroupDrawing and keeps each child's Parent pointing at that
 * group while it is attached. The verify hook rejects a drawing that already has a parent, so one
 * drawing cannot sit in two groups. Detaching clears the parent again.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Drawing;

namespace External.Fixed.Content {
    sealed class DrawingCollection : Collection<Drawing> {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly GroupDrawing parent;
        internal DrawingCollection(GroupDrawing parent) {
            this.parent = parent;
        }
        /// <summary>
        /// Passes GetDrawings as the child selector, so the search steps into nested GroupDrawings;
        /// a drawing that is not a group returns null and has no children.
        /// </summary>
        public IEnumerable<T> GetDescendants<T>(Predicate<T> predicate) where T : Drawing {
            return this.Where(GetDrawings, predicate);
        }
        private static DrawingCollection GetDrawings(Drawing parent) {
            GroupDrawing group = parent as GroupDrawing;
            return group != null ? group.Drawings : null;
        }
        protected override void VerifyItem(int index, Drawing item) {
            base.VerifyItem(index, item);
            if (item.Parent != null) throw new InvalidOperationException("Drawing is already contained in another group.");
        }
        protected override void AttachItem(int index, Drawing item) {
            item.SetParent(parent);
        }
        protected override void DetachItem(int index) {
            this[index].SetParent(null);
        }
        /// <summary>
        /// Text that comes out empty, or that holds a NUL character, adds nothing and returns the
        /// transform unchanged. Otherwise the returned transform is moved right by the text's total
        /// advance width, which is where the next show starts.
        /// </summary>
        public Matrix AddText(string text, Matrix textTransform, DrawingState state, IList<KeyValuePair<int, double>> adjustments) {
            TextDrawing item = new TextDrawing(text, textTransform, state, adjustments);
            if (string.IsNullOrEmpty(item.Text)) return textTransform;
            if (item.Text.Contains("\0")) return textTransform;
            Add(item);
            return textTransform.TranslateHorizontal(item.CalculateTotalAdvanceWidth(textTransform.ScaleX));
        }
    }
}
