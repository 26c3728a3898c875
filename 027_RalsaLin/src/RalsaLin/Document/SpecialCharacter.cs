/*
 * Represents an inline special character whose character formatting is held as shared
 * CharacterFormatData taken from the document's format cache. The element's document is read back
 * through that format data, so the constructor sets it before anything reads Document. Formatting
 * is read and written through short-lived CharacterFormat wrappers, and a format revision attached
 * through them is kept pointing back at this element. Cloning into a destination document copies
 * only the character type and any element revision, so the copy's formatting starts empty.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Utilities.Flyweight;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document {
    public sealed class SpecialCharacter : Inline, IFormatProvider<CharacterFormatData>, IResolver<CharacterFormatData>, IFlyweightProvider<CharacterFormatData> {
        CharacterFormatData characterFormatData;
        public SpecialCharacterType CharacterType { get; set; }

        public SpecialCharacter(DocumentModel document, SpecialCharacterType specialCharacterType)
            : base(document) {
            CharacterType = specialCharacterType;
            // Starting from the document's empty instance keeps characterFormatData non-null,
            // which the Document property depends on.
            this.characterFormatData = document.FormatCache.EmptyCharacterFormatData;
        }

        SpecialCharacter(DocumentModel document, SpecialCharacter source)
            : this(document, source.CharacterType) {
        }

        #region IFlyweightProvider<CharacterFormatData> Members

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override ElementType ElementType { get { return ElementType.SpecialCharacter; } }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override DocumentModel Document { get { return characterFormatData.Document; } }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item {
            get { return this.characterFormatData; }
            // A null assignment falls back to the empty instance, so the field never holds null.
            set { this.characterFormatData = value ?? Document.FormatCache.EmptyCharacterFormatData; }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory { get { return Document.FormatCache.CharacterFormatDataCache; } }

        #endregion

        bool IResolver<CharacterFormatData>.TryResolve<U>(Func<CharacterFormatData, U> resolverFunc, out U value) {
            // Resolution is handed to CharacterFormatVisitor, which receives this element together
            // with the resolver function.
            return CharacterFormatVisitor<U>.TryResolve(this, resolverFunc, out value);
        }

        public CharacterFormat CharacterFormat {
            // Each read builds a new wrapper over this element rather than returning a stored
            // object.
            get { return new CharacterFormat(this); }
            [param: AllowNull]
            set {
                // Assigning null resets the formatting to the document's empty instance.
                if(value == null) {
                    this.characterFormatData = Document.FormatCache.EmptyCharacterFormatData;
                    return;
                }
                // SetOwner writes the resulting format data back into the field through the ref
                // argument; the revision is re-pointed afterwards because it is read through the
                // new data.
                value.SetOwner(this, ref characterFormatData);
                if (this.CharacterFormatRevision != null)
                    this.CharacterFormatRevision.RevisedElement = this;
            }
        }

        public CharacterFormatRevision CharacterFormatRevision {
            get { return CharacterFormat.FormatRevision; }
            set {
                // Null detaches any format revision.
                if (value == null) {
                    CharacterFormat.FormatRevision = null;
                    return;
                }
                // Only format-change revisions are accepted; any other type throws before the
                // element or document is touched.
                if (value.RevisionType != RevisionType.FormatChange)
                    throw new InvalidOperationException("Invalid revision type for Character format change: " + value.RevisionType.ToString());

                // The revision is linked to this element and this document before it is attached
                // to the format.
                value.RevisedElement = this;
                value.DocumentModel = Document;
                CharacterFormat.FormatRevision = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override string DebuggerDisplay {
            get {
                return string.Format(CultureInfo.InvariantCulture, "{0} {1}", base.DebuggerDisplay, CharacterType);
            }
        }


        internal override Element CreateCloneInstance(DocumentModel destinationDocument) {
            SpecialCharacter specChar = new SpecialCharacter(destinationDocument, this);
            // The element revision is carried over through its own Clone; a null revision stays
            // null.
            specChar.Revision = Revision == null ? null : Revision.Clone();

            return specChar;
        }

        public new SpecialCharacter Clone() {
            return (SpecialCharacter)Clone(false);
        }

        internal override void Accept(IElementVisitor visitor) {
            // Double dispatch: the visitor's SpecialCharacter overload handles this element.
            visitor.Visit(this);
        }
    }
}
