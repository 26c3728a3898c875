using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Utilities.Flyweight;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document
{
    /// <summary> Represents text element inside document. This kind of element doesn't have content, it has
    /// only character formatting and <see cref = "Run.Text"/> property.
    /// <para> Text cannot contain end of the line (<see cref = "Break"/>) or tab (<see cref = "Tab"/>) characters.
    /// To insert these elements use <see cref = "SpecialCharacter"/> class and <see cref = "SpecialCharacter.ParentCollection"/> method. </para>
    /// <para> In addition user cannot assign <see cref = "Element.ParentCollection"/> to this element, because
    /// Run is always child of <see cref = "Paragraph"/> element.</para>
    /// <para> Run class is sealed and cannot be inherited.</para></summary>
    /// <example> The following code example shows how to print baseline, italic and strikeout text.
    /// <isam:cSharpCodeExample xmlns:isam="something" ExampleID="DocumentModel_Run_SimpleExample_CSharp"/>
    /// <isam:cSharpListingExample xmlns:isam="something" ExampleID="DocumentModel_Run_SimpleExample_CSharp"/>
    /// <isam:vbNetCodeExample xmlns:isam="something" ExampleID="DocumentModel_Run_SimpleExample_VisualBasic"/>
    /// <isam:vbNetListingExample xmlns:isam="something" ExampleID="DocumentModel_Run_SimpleExample_VisualBasic"/></example>
    public sealed class Run : Inline, IFormatProvider<CharacterFormatData>, IResolver<CharacterFormatData>, IFlyweightProvider<CharacterFormatData>, IBackgroundColorElement
    {
        /// <summary>
        /// The characters Text rejects. EscapeSpecialCharacters turns each one into a
        /// SpecialCharacter, and GetSpecialCharacterType must have a case for every entry.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly char[] specialChars = new[] { '\n', '\r', '\t', '\v', '\f', '\u000E' };

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string text;
        private CharacterFormatData characterFormatData;

        public Run(DocumentModel document)
            : this(document, (string)null)
        {
        }

        /// <summary> Creates new instance with the specified text.</summary>
        /// <param name="document">Document.</param>
        /// <param name="text">Run text.</param>
        /// <exception cref = "System.ArgumentNullException">Document is null.</exception>
        /// <exception cref = "System.InvalidOperationException">Text cannot contain end of the line, carriage return or tab characters.
        /// To insert these elements use <see cref = "SpecialCharacter"/> class and <see cref = "SpecialCharacter.ParentCollection"/> method.</exception>
        public Run(DocumentModel document, string text)
            : base(document)
        {
            this.Text = text;
            // Starts with the shared empty flyweight from the document's cache, so a new run never
            // has null format data.
            this.characterFormatData = document.FormatCache.EmptyCharacterFormatData;
        }

        /// <summary>
        /// Clone constructor. It copies only the text. The Revision is copied by
        /// CreateCloneInstance.
        /// </summary>
        private Run(DocumentModel document, Run source)
            : base(document)
        {
            if (source == null) throw new ArgumentNullException("source");

            this.text = source.text;
        }

        /// <summary> Gets or sets the text element.
        /// <para> It can't contains carriage return, line break and tab characters. To insert them use <see cref="SpecialCharacter"/> class and
        /// <see cref="SpecialCharacter.ParentCollection"/> method.</para></summary>
        /// <exception cref="System.InvalidOperationException">Text cannot contain new line ('\n'), carriage return ('\r') or tab ('\t') characters.
        /// If you want to break the text or insert a tab, insert <see cref="SpecialCharacter"/> instance with specific <see cref="SpecialCharacterType"/> to the parent's <see cref="InlineCollection"/>.</exception>
        public string Text
        {
            get { return this.text; }
            [param: AllowNull]
            set
            {
                // Null is allowed and stored as an empty string. Any character in specialChars is
                // rejected, so a run always holds a single line of plain text.
                if (value != null && value.IndexOfAny(specialChars) >= 0)
                    throw new InvalidOperationException("Text cannot contain new line ('\n'), carriage return ('\r') or tab ('\t') characters. If you want to break the text or insert a tab, insert SpecialCharacter instance with specific SpecialCharacterType to the parent's InlineCollection.");

                this.text = value ?? string.Empty;
            }
        }

        /// <summary>Gets type of the element - <see cref="RalsaLin.Document.ElementType.Run"/></summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override ElementType ElementType
        {
            get { return ElementType.Run; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override DocumentModel Document
        {
            // The owning document is read from the format data, so characterFormatData must never
            // be null once construction finishes.
            get { return this.characterFormatData.Document; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
        {
            get { return this.characterFormatData; }
            // Null resets the run to the document's shared empty format data instead of storing
            // null.
            set { this.characterFormatData = value ?? this.Document.FormatCache.EmptyCharacterFormatData; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
        {
            get { return this.Document.FormatCache.CharacterFormatDataCache; }
        }

        [SuppressMessage("Microsoft.Design", "CA1004:GenericMethodsShouldProvideTypeParameter")]
        bool IResolver<CharacterFormatData>.TryResolve<T>(Func<CharacterFormatData, T> resolverFunc, out T value)
        {
            return CharacterFormatVisitor<T>.TryResolve(this, resolverFunc, out value);
        }

        /// <summary>
        /// Gets or sets the character format of the run.
        /// </summary>
        /// <example>
        /// The following example shows how to change the formatting of all runs in a simple document.
        /// <code source="..\Documentation\ExampleCode\Document_CSharp\DocumentModel_Run_SimpleExample.cs" lang="cs"/>
        /// <code source="..\Documentation\ExampleCode\Document_VB\DocumentModel_Run_SimpleExample.vb" lang="vb"/>
        /// </example>
        public CharacterFormat CharacterFormat
        {
            // Each read returns a new wrapper over this run, so changes made through it go back to
            // this run's format data.
            get { return new CharacterFormat(this); }
            [param: AllowNull]
            set
            {
                if (value == null)
                {
                    // Null clears all character formatting by going back to the shared empty
                    // flyweight.
                    this.characterFormatData = this.Document.FormatCache.EmptyCharacterFormatData;
                }
                else
                {
                    // SetOwner may replace the flyweight reference. Any format revision is then
                    // pointed at this run again, so it stays attached after the format is
                    // reassigned.
                    value.SetOwner(this, ref this.characterFormatData);
                    if (this.CharacterFormatRevision != null)
                        this.CharacterFormatRevision.RevisedElement = this;
                }
            }
        }

        /// <summary>
        /// Gets or sets the track change revision for this run
        /// </summary> 
        /// <seealso cref="Document.Track"/>
        /// <exception cref = "System.InvalidOperationException">Wrong type of revision. Check RevisionType property whether it is Format change.</exception>
        public CharacterFormatRevision CharacterFormatRevision
        {
            // The revision lives on the character format, not on the run.
            get { return this.CharacterFormat.FormatRevision; }

            set
            {
                if (value == null)
                {
                    this.CharacterFormat.FormatRevision = null;
                    return;
                }

                // Only format-change revisions can describe a character-format change. Insertions
                // and deletions are rejected here.
                if (value.RevisionType != RevisionType.FormatChange)
                    throw new InvalidOperationException("Invalid revision type for Character format change: " + value.RevisionType);

                // The revision is bound to this run and its document before it is stored.
                value.RevisedElement = this;
                value.DocumentModel = this.Document;
                this.CharacterFormat.FormatRevision = value;
            }
        }

        internal CharacterFormatData GetCharacterFormatData()
        {
            return this.characterFormatData;
        }

        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            // The revision is cloned rather than shared, so the original and the copy can be
            // tracked on their own.
            return new Run(destinationDocument, this) { Revision = this.Revision?.Clone() };
        }

        /// <summary>
        /// Creates the new instance of the <see cref="Inline"/> class which is a copy of the current instance.
        /// </summary>
        /// <example>The following example shows how to merge all documents to one document.
        /// <code source="..\Documentation\ExampleCode\Document_CSharp\DocumentModel_Clone_Merge.cs" lang="cs" ExampleID="documentModel_Inline_Clone_Example_CSharp"/>
        /// <code source="..\Documentation\ExampleCode\Document_VB\DocumentModel_Clone_Merge.vb" lang="vb" ExampleID="documentModel_Inline_Clone_Example_VisualBasic"/>
        /// </example>
        public new Run Clone()
        {
            return (Run)base.Clone(false);
        }

        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }

        /// <summary>
        /// Splits text into runs and special characters. Null or empty text yields nothing. Each
        /// run gets its own clone of format, so the runs never share one format object.
        /// </summary>
        internal static IEnumerable<Inline> EscapeSpecialCharacters(DocumentModel document, string text, CharacterFormat format)
        {
            if (string.IsNullOrEmpty(text))
                yield break;

            // Fast path: with no special characters the whole text becomes a single run.
            if (text.IndexOfAny(specialChars) < 0)
            {
                yield return new Run(document, text) { CharacterFormat = format == null ? null : format.Clone() };
            }
            else
            {
                // nonSpecialStart and nonSpecialLength mark the pending plain span not yet
                // emitted. For example, "ab\r\ncd" gives Run "ab", one LineBreak, then Run "cd".
                int nonSpecialStart = 0;
                int nonSpecialLength = 0;

                for (int k = 0; k < text.Length; k++)
                {
                    char c = text[k];
                    if (Array.IndexOf(specialChars, c) >= 0)
                    {
                        // Flush nonspecial chars
                        if (nonSpecialLength > 0)
                        {
                            yield return new Run(document, text.Substring(nonSpecialStart, nonSpecialLength))
                            {
                                CharacterFormat = format == null ? null : format.Clone()
                            };
                            nonSpecialLength = 0;
                        }

                        // Flush special char
                        yield return new SpecialCharacter(document, GetSpecialCharacterType(c));

                        // A CR followed by LF is one line break, so the LF is skipped. The next
                        // span then starts after both characters.
                        if (IsCrLf(k, text))
                            k++;
                        nonSpecialStart = k + 1;
                    }
                    else
                    {
                        nonSpecialLength++;
                    }
                }

                // Emits the trailing plain text that follows the last special character.
                if (nonSpecialLength > 0)
                {
                    yield return new Run(document, text.Substring(nonSpecialStart, nonSpecialLength))
                    {
                        CharacterFormat = format == null ? null : format.Clone()
                    };
                }
            }
        }

        private static bool IsCrLf(int index, string text)
        {
            // Checks the bounds first, so a CR at the very end of the text is not treated as a
            // CRLF pair.
            return index + 1 < text.Length && text[index] == '\r' && text[index + 1] == '\n';
        }

        private static SpecialCharacterType GetSpecialCharacterType(char c)
        {
            switch (c)
            {
                // CR, LF and vertical tab all become a line break.
                case '\n':
                case '\v':
                case '\r':
                    return SpecialCharacterType.LineBreak;
                case '\t':
                    return SpecialCharacterType.Tab;
                case '\f':
                    return SpecialCharacterType.PageBreak;
                case '\u000E':
                    return SpecialCharacterType.ColumnBreak;
                // Only reached for characters outside specialChars, which this class never passes
                // in.
                default:
                    return SpecialCharacterType.LineBreak;
            }
        }

        #region IBackgroundColorElement Members
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Color IBackgroundColorElement.BackgroundColor
        {
            get { return this.CharacterFormat.BackgroundColor; }
        }

        #endregion
    }
}
