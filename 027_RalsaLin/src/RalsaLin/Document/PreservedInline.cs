using System;
using System.Diagnostics;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Utilities.Flyweight;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document
{
    /// <summary>
    /// An inline the library does not model, kept as read (its Tag holds the preserved content) so
    /// that it is written back unchanged.
    /// </summary>
    public sealed class PreservedInline : Inline, IFormatProvider<CharacterFormatData>
    {
        private CharacterFormatData characterFormatData;

        internal PreservedInline(DocumentModel document)
            : base(document)
        {
            characterFormatData = document.FormatCache.EmptyCharacterFormatData;
        }

        internal object Tag { get; set; }

        public override ElementType ElementType => ElementType.PreservedInline;

        public CharacterFormat CharacterFormat
        {
            get => new CharacterFormat(this);
            set
            {
                if (value == null)
                    characterFormatData = Document.FormatCache.EmptyCharacterFormatData;
                else
                    value.SetOwner(this, ref characterFormatData);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
        {
            get => characterFormatData;
            set => characterFormatData = value ?? Document.FormatCache.EmptyCharacterFormatData;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory => Document.FormatCache.CharacterFormatDataCache;

        bool IResolver<CharacterFormatData>.TryResolve<T>(Func<CharacterFormatData, T> resolverFunc, out T value) =>
            CharacterFormatVisitor<T>.TryResolve(this, resolverFunc, out value);

        internal override Element CreateCloneInstance(DocumentModel destinationDocument) =>
            new PreservedInline(destinationDocument) { Tag = Tag is ICloneable cloneable ? cloneable.Clone() : Tag };

        internal override void Accept(IElementVisitor visitor) => visitor.Visit(this);
    }
}
