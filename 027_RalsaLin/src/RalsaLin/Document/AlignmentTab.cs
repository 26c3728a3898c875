using System;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Utilities.Flyweight;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document {
    /// <summary>
    /// Represents a Tab character in the document. 
    /// </summary>
    /// <remarks>
    /// A single <see cref="AlignmentTab"/> is considered as one character.
    /// </remarks>
    public class AlignmentTab : Inline, IFormatProvider<CharacterFormatData> {
        CharacterFormatData characterFormatData;
        TabStopAlignment alignment;

        /// <summary>
        /// Initializes a new instance of the <see cref="AlignmentTab"/> class with the specified document and alignment.
        /// </summary>
        /// <param name="document">The <see cref="DocumentModel"/> to which the tab belongs.</param>
        /// <param name="alignment">Sets where the text in the table cell will be aligned compared to the tab stop position.</param>
        public AlignmentTab(DocumentModel document, TabStopAlignment alignment)
            : base(document) {
            this.Alignment = alignment;
            // A new tab starts with the document's shared empty format data.
            this.characterFormatData = document.FormatCache.EmptyCharacterFormatData;
        }

        /// <summary>
        /// Gets the format of the tab character.
        /// </summary>
        public CharacterFormat CharacterFormat {
            get { return new CharacterFormat(this); }
            // Setting null resets to the empty format data instead of storing null.
            [param: AllowNull]
            set {
                if (value == null)
                    this.characterFormatData = this.Document.FormatCache.EmptyCharacterFormatData;
                else {
                    value.SetOwner(this, ref this.characterFormatData);
                    // The revision is re-pointed at this tab after the format is re-owned, so a
                    // format copied from another element does not keep the old element.
                    if (CharacterFormatRevision != null)
                        CharacterFormatRevision.RevisedElement = this;
                }
            }
        }

        /// <summary>
        /// Gets or sets the revision, used for track changes, which renders the current character format.
        /// </summary>
        public CharacterFormatRevision CharacterFormatRevision {
            get { return this.CharacterFormat.FormatRevision; }
            set {
                if (value == null)
                    this.CharacterFormat.FormatRevision = null;
                else {
                    // Only FormatChange revisions fit a character format; any other type throws.
                    if (value.RevisionType != RevisionType.FormatChange)
                        throw new InvalidOperationException("Invalid revision type for Character format change: " + value.RevisionType.ToString());
                    value.RevisedElement = this;
                    value.DocumentModel = this.Document;
                    this.CharacterFormat.FormatRevision = value;
                }
            }
        }

        /// <summary>
        /// Gets or sets a leader character for the tab.
        /// </summary>
        public TabStopLeader Leader { get; set; }

        /// <summary>
        /// Gets or sets the alignment of the tab chacater regarding to the tab stop position.
        /// </summary>
        /// <exception cref="ArgumentException">Thrown if invalid enum value.</exception>
        public TabStopAlignment Alignment {
            get { return this.alignment; }
            set {
                // Only Left, Center and Right are accepted; any other TabStopAlignment value
                // throws ArgumentException.
                switch (value) {
                    case TabStopAlignment.Left:
                    case TabStopAlignment.Center:
                    case TabStopAlignment.Right:
                        this.alignment = value;
                        break;
                    default:
                        throw new ArgumentException("Invalid Alignment value: " + value.ToString());
                }
            }
        }

        /// <summary>
        /// Defines the place from which the tab stop position is calculated.
        /// </summary>
        public TabPositioningBase RelativeTo { get; set; }

        /// <summary>
        /// Gets the type of the current <see cref="Element "/>.
        /// </summary>
        public override ElementType ElementType { get { return ElementType.AlignmentTab; } }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        public override DocumentModel Document { get { return characterFormatData.Document; } }

        /// <summary>
        /// Copies the current <see cref="AlignmentTab"/> element to the specified document.
        /// </summary>
        /// <param name="destinationDocument">The <see cref="DocumentModel"/> to which to copy the tab.</param>
        /// <returns>A new <see cref="AlignmentTab"/> instance.</returns>
        internal override Element CreateCloneInstance(DocumentModel destinationDocument) {
            // The clone copies alignment, RelativeTo and Leader but starts with empty character
            // formatting in the destination document.
            return new AlignmentTab(destinationDocument, alignment) { RelativeTo = RelativeTo, Leader = Leader };
        }

        /// <summary>
        /// Copies the current <see cref="AlignmentTab"/>to the current document (see <see cref="Element.DocumentModel"/>).
        /// </summary>
        /// <returns>A new <see cref="AlignmentTab"/> instance.</returns>
        /// <remarks>If the cloned tab is intended to be placed into a different document, use the CopyTo method instead.</remarks>
        public AlignmentTab Clone() {
            return (AlignmentTab)this.Clone(false);
        }

        /// <summary>
        /// Allows to implement visitor pattern for working with elements of object model.
        /// </summary>
        /// <param name="visitor">A visitor that can perform operations on different <see cref="Element"/> types.</param>
        internal override void Accept(IElementVisitor visitor) {
            visitor.Visit(this);
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item {
            get { return this.characterFormatData; }
            // Null falls back to the empty format data, so Document never dereferences null.
            set { this.characterFormatData = value ?? this.Document.FormatCache.EmptyCharacterFormatData; }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory {
            get { return Document.FormatCache.CharacterFormatDataCache; }
        }

        bool IResolver<CharacterFormatData>.TryResolve<U>(Func<CharacterFormatData, U> resolverFunc, out U value) {
            return CharacterFormatVisitor<U>.TryResolve(this, resolverFunc, out value);
        }
    }
}
