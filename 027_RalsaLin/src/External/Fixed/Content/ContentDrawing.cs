/*
 * Base for drawings that carry a DrawingState, set at construction and read-only afterwards.
 */
namespace External.Fixed.Content {
    abstract class ContentDrawing : Drawing {
        public DrawingState State { get; private set; }
        internal ContentDrawing(DrawingState state) {
            State = state;
        }
    }
}
