using System;
using System.Runtime.CompilerServices;
using External.Rendering.DocumentObjectModel.Fields;
using External.Rendering.DocumentObjectModel.TableStructures;
using External.Rendering.DocumentObjectModel.Visitors;

// ReSharper disable RedundantNameQualifier
// ReSharper disable ArrangeTypeModifiers

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// Name is the reference the link points to and Type its kind. Elements holds the link's
    /// paragraph-level content.
    /// </summary>
    internal sealed class Hyperlink : ParagraphElement, IParagraphElementsContainer
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Hyperlink()
        {
            this.elements = new ParagraphElements(this);
        }

        /// <summary>
        /// An internal overload taking the owning object; the public constructor takes none.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal Hyperlink(DocumentObject parent)
            : this()
        {
            this.parent = parent;
        }

        /// <summary>
        /// The object that holds the link when it is not an element of a paragraph (a drawing).
        /// </summary>
        internal DocumentObject parent;

        /// <summary>
        /// Gets or sets the text shown as tip of the link.
        /// </summary>
        public string ScreenTip { get; set; }

        /// <summary>
        /// Gets or sets the name of the reference pointing to.
        /// </summary>
        public string Name
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this.name; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { this.name = value; }
        }

        /// <summary>
        /// Gets or sets the hyperlink type.
        /// </summary>
        public HyperlinkType Type
        {
            // Until set, this holds default(HyperlinkType), the enum value zero.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this.type; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { this.type = value; }
        }

        public ParagraphElements Elements
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this.elements; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { this.elements = value; }
        }

        private ParagraphElements elements;
        private string name;
        private HyperlinkType type;
    }
}
