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
        }

        /// <summary>
        /// An internal overload taking the owning object; the public constructor takes none.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal Hyperlink(DocumentObject parent)
        {
        }

        /// <summary>
        /// Gets or sets the name of the reference pointing to.
        /// </summary>
        public string Name
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { }
        }

        /// <summary>
        /// Gets or sets the hyperlink type.
        /// </summary>
        public HyperlinkType Type
        {
            // Until set, this holds default(HyperlinkType), the enum value zero.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return default(HyperlinkType); }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { }
        }

        public ParagraphElements Elements
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { }
        }

        private ParagraphElements elements;
        private string name;
        private HyperlinkType type;
    }
}
