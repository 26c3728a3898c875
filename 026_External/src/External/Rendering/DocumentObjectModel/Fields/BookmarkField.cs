using System.Runtime.CompilerServices;
using External.Rendering.DocumentObjectModel.Visitors;

// ReSharper disable RedundantNameQualifier
// ReSharper disable ArrangeTypeModifiers

namespace External.Rendering.DocumentObjectModel.Fields
{
    /// <summary>
    /// bookmark field.
    /// </summary>
    internal sealed class BookmarkField : DocumentObject
    {
        /// <summary>
        /// Only this field type and PageRefField carry a name of their own; the other numeric
        /// fields here are identified by their type alone.
        /// </summary>
        private string name;

        /// <summary>
        /// Three ways in: no arguments, an owning parent, or a bookmark name. None takes both a
        /// parent and a name.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal BookmarkField()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal BookmarkField(DocumentObject parent)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public BookmarkField(string name)
        {
        }

        /// <summary>
        /// Gets or sets the name of the bookmark.
        /// </summary>
        public string Name
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { }
        }
    }
}
