using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Utilities;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// A text run within a <see cref="Paragraph" />.  <see cref="Run" /> elements can be nested 
    /// within a <see cref="Paragraph" /> to specify that the contents of the run are displayed with a 
    /// common set of formatting properties.
    /// </summary>
    public sealed partial class Run : Inline, 
        IFormatProvider<CharacterFormatData>, IBackgroundColorElement
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly char[] specialChars = new[] { '\n', '\r', '\t' };

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string text;
        private CharacterFormatData characterFormatData;

        /// <summary>
        /// Gets or sets the text of this run.
        /// </summary>
        public string Text
        {
            get
            {
                return this.text;
            }
            set
            {
                this.VerifyNotNull(value);

                string oldValue = this.text;
                this.text = value;
                if (this.Document != null)
                {
                    this.Document.RunTextChanged(this, oldValue);
                }
            }
        }

        /// <summary>
        /// Gets the element type.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override ElementType ElementType
        {
            get { return ElementType.Run; }
        }

        /// <summary>
        /// Gets a document model.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override DocumentModel Document
        {
            get
            {
                return (this.Paragraph != null) ? this.Paragraph.Document : null;
            }
        }

        /// <summary>
        /// Gets or sets a character format.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        StyleImplementation.CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
        {
            get
            {
                return this.characterFormatData;
            }

            set
            {
                this.characterFormatData = value;
            }
        }

        /// <summary>
        /// Gets a factory object that creates flyweight objects for this element.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
        {
            get
            {
                return this.Document.flyweightFactory.CharacterFormatDataFactory;
            }
        }

        /// <summary>
        /// Attempts to resolve a value by evaluating a resolver function over the nearest format provider object.
        /// This implementation looks for formatting up the parent hierarchy and the style hierarchy.
        /// </summary>
        /// <typeparam name="U">The resolver return type.</typeparam>
        /// <param name="resolverFunc">The resolver function.</param>
        /// <param name="value">When this method returns, contains the value resulting from evaluating the resolver function over 
        /// the nearest format provider object or any of its parents in the style hierarchy. This parameter is passed uninitialized.</param>
        /// <returns><see langword="true" /> if the value was successfully resolved; otherwise, <see langword="false" />.</returns>
        bool IResolver<CharacterFormatData>.TryResolve<U>(Func<CharacterFormatData, U> resolverFunc, out U value)
        {
            CharacterFormatData data = this.characterFormatData;
            if (data != null && resolverFunc(data) != null)
            {
                value = resolverFunc(data);
                return true;
            }
            else
            {
                return this.Paragraph.TryResolve(resolverFunc, out value);
            }
        }

        /// <summary>
        /// Gets or sets a character format.
        /// </summary>
        public CharacterFormat CharacterFormat
        {
            get
            {
                CharacterFormatData data;
                CharacterFormat format;
                return this.Document.FormattingContext.TryResolve(
                    d =>
                        {
                            data = d;
                            format = new CharacterFormat(
                                this,
                                data ?? CharacterFormatData.Empty);
                            return format;
                        }, 
                    out format) ? format : null;
            }

            set
            {
                this.VerifyNotNull(value);
                this.VerifyOwnership(value);

                this.characterFormatData = value.formatData;
            }
        }

        /// <summary>
        /// Creates a clone instance of this object.
        /// </summary>
        /// <param name="destinationDocument">A destination document.</param>
        /// <returns>A clone instance of this object.</returns>
        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            Run clone = (Run)this.MemberwiseClone();
            clone.characterFormatData = this.characterFormatData;
            return clone;
        }

        /// <summary>
        /// Creates a copy of this <see cref="Run" /> instance.
        /// </summary>
        /// <returns>The cloned instance.</returns>
        public Run Clone()
        {
            return (Run)this.CreateCloneInstance(this.Document);
        }

        /// <summary>
        /// Accepts an element visitor.
        /// </summary>
        /// <param name="visitor">An element visitor.</param>
        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }

        /// <summary>
        /// Loosely escapes special characters contained within a given text.
        /// </summary>
        /// <param name="document">The context document model.</param>
        /// <param name="text">A text to be parsed.</param>
        /// <param name="format">The character format applied to the created elements.</param>
        internal static IEnumerable<Inline> EscapeSpecialCharacters(DocumentModel document, string text, CharacterFormat format)
        {
            bool newLinePending = false;
            int i = 0;
            int j;

            while ((j = text.IndexOfAny(Run.specialChars, i)) >= 0)
            {
                if (j > i)
                {
                    yield return new Run(document)
                        {
                            Text = text.Substring(i, j - i),
                            CharacterFormat = format
                        };
                    newLinePending = false;
                }

                switch (text[j])
                {
                
                case '\n':
                case '\r':
                    if (IsCrLf(j, text))
                    {
                        ++j;
                    }

                    if (!newLinePending)
                    {
                        yield return new SpecialCharacter(document)
                            {
                                SpecialCharacterType = SpecialCharacterType.LineBreak,
                                CharacterFormat = format
                            };
                        newLinePending = true;
                    }
                    break;

                case '\t':
                    yield return new SpecialCharacter(document)
                        {
                            SpecialCharacterType = SpecialCharacterType.Tab,
                            CharacterFormat = format
                        };
                    newLinePending = false;
                    break;

                }

                i = j + 1;
            }

            if (i < text.Length)
            {
                yield return new Run(document) { Text = text.Substring(i), CharacterFormat = format };
            }
        }

        /// <summary>
        /// Returns a value indicating whether a given character at a given position in a given string is located
        /// at the beginning of a CR-LF pair.
        /// </summary>
        private static bool IsCrLf(int index, string text)
        {
            char c;
            return (c = text[index++]) == '\r' && index < text.Length && text[index] == '\n';
        }

        /// <summary>
        /// Gets a type of the given special character.
        /// </summary>
        private static SpecialCharacterType GetSpecialCharacterType(char c)
        {
            switch (c)
            {
            
            case '\n':
            case '\r':
                return SpecialCharacterType.LineBreak;

            case '\t':
                return SpecialCharacterType.Tab;
                
            }

            throw new NotSupportedException();
        }

        /// <summary>
        /// Gets a background color.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Color IBackgroundColorElement.BackgroundColor
        {
            get { return this.CharacterFormat.Shading.BackgroundColor; }
        }
    }
}
