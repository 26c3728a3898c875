using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.IO;
using System.Linq;

namespace RalsaLin.Document.CustomMarkups
{
    /// <summary>
    /// Defines the properties of a content control, specifying how it is displayed, the actions that are allowed on it and which build-in templates it is based on.
    /// </summary>
    public class ContentControlProperties
    {
        /// <summary>
        /// The Checked and Date setters rewrite the parent's content. These backing fields let
        /// cloning and loading restore state without doing that.
        /// </summary>
        private bool isChecked;
        private DateTime date;

        internal ContentControlProperties(IContentControlInternal parent)
        {
            Parent = parent;
        }

        internal IContentControlInternal Parent { get; set; }

        /// <summary>
        /// Gets the display settings of the symbol that's shown when checked within a checkbox content control.
        /// The default is U+2612/MS Gothic.
        /// </summary>
        public CheckBoxSymbol CheckedSymbol { get; private set; } = new CheckBoxSymbol('☒', "MS Gothic");

        /// <summary>
        /// Gets the display settings of the symbol that's shown when unchecked within a checkbox content control.
        /// The default is U+2610/MS Gothic.
        /// </summary>
        public CheckBoxSymbol UncheckedSymbol { get; private set; } = new CheckBoxSymbol('☐', "MS Gothic");

        /// <summary>
        /// Gets the list items in the list item content control.
        /// </summary>
        public IList<ContentControlListItem> ListItems { get; private set; } = new List<ContentControlListItem>();

        /// <summary>
        /// Gets or sets the title of the content control.
        /// </summary>
        public string Title { get; set; }

        /// <summary>
        /// Gets or sets the name of this content control.
        /// </summary>
        public string Tag { get; set; }

        /// <summary>
        /// Gets or sets the unique content control ID.
        /// </summary>
        public int? Id { get; set; }

        /// <summary>
        /// Gets or sets the display behavior of the content control.
        /// </summary>
        public ContentControlDisplayMode DisplayMode { get; set; }

        /// <summary>
        /// Gets or sets the color of the content control.
        /// </summary>
        public Color Color { get; set; }

        /// <summary>
        /// Gets or sets the appearance of the content control.
        /// </summary>
        public CharacterFormat CharacterFormat { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether removing the content control occurs when the contents are edited.
        /// </summary>
        public bool RemoveWhenEdited { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether the content control can be edited.
        /// </summary>
        public bool LockEditing { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether the element in this content control can be deleted.
        /// </summary>
        public bool LockDeleting { get; set; }

        /// <summary>
        /// Gets or sets the location in the source file that the contents of this content control is synchronized to or from.
        /// </summary>
        public XmlMapping XmlMapping { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether the content control shows multiple lines.
        /// </summary>
        public bool Multiline { get; set; }

        /// <summary>
        /// Gets or sets a list of gallery filters that are applied to this control.
        /// </summary>
        public string Gallery { get; set; }

        /// <summary>
        /// Gets or sets the category of this content control.
        /// </summary>
        public string Category { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether the default text and styles will be replaced with the content control.
        /// </summary>
        public bool Unique { get; set; }

        internal void SetCheckedWithoutContentUpdate(bool value)
        {
            isChecked = value;
        }

        /// <summary>
        /// Sets whether a check box content control is currently checked or unchecked.
        /// </summary>
        public bool Checked
        {
            get
            {
                return isChecked;
            }

            // Setting this always replaces the parent's content with the matching symbol, in that
            // symbol's font, even when the value has not changed. The font is set on
            // CharacterFormat itself when one is present, so that object is changed in place.
            set
            {
                isChecked = value;

                var content = value ? CheckedSymbol.Character.ToString() : UncheckedSymbol.Character.ToString();
                var format = CharacterFormat ?? new CharacterFormat();
                format.FontName = value ? CheckedSymbol.FontName : UncheckedSymbol.FontName;
                Parent.SetContent(content, format, false);
            }
        }

        /// <summary>
        /// Gets or sets the selected list item in a drop-down list content control.
        /// </summary>
        public ContentControlListItem SelectedListItem
        {
            // The selection is not stored anywhere. It is the first list item whose display name
            // equals the parent's current text, or null if none matches.
            get
            {
                foreach (ContentControlListItem item in ListItems)
                {
                    if (Parent.ContainsValue(item.DisplayName))
                    {
                        return item;
                    }
                }

                return null;
            }

            set
            {
                // A null value writes an empty string, which clears the displayed text.
                Parent.SetContent(value?.DisplayName ?? "", CharacterFormat, false);
            }
        }

        internal void SetDateWithoutContentUpdate(DateTime date)
        {
            this.date = date;
        }

        /// <summary>
        /// Sets the date and time within a date picker content control.
        /// </summary>
        public DateTime Date
        {
            get
            {
                return date;
            }

            // The date is shown using DateDisplayFormat and DateLocale, and the parent's content
            // is replaced each time it is set.
            set
            {
                date = value;
                Parent.SetContent(date.ToString(DateDisplayFormat, DateLocale), CharacterFormat, false);
            }
        }

        /// <summary>
        /// Gets or sets how the date is displayed in the date content control.
        /// </summary>
        public string DateDisplayFormat { get; set; }

        /// <summary>
        /// Gets or sets the language locale for the date in a date content control.
        /// </summary>
        [SuppressMessage("Microsoft.Design", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "System.Globalization.CultureInfo", Justification = "This is intended.")]
        public CultureInfo DateLocale { get; set; }

        /// <summary>
        /// Gets or sets the calendar type to use in the date content control.
        /// </summary>
        public CalendarType DateCalendarType { get; set; }

        /// <summary>
        /// Gets or sets the format in which the Document Content date element stores its current value.
        /// </summary>
        public DateStorageFormat DateStorageFormat { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether the contents of this content control are locked.
        /// </summary>
        public bool LockAddDeleteSection { get; set; }

        /// <summary>
        /// Gets or sets the title of the repeating section.
        /// </summary>
        public string SectionTitle { get; set; }

        internal GlossaryEntry PlaceholderGlossaryEntry { get; set; }

        /// <summary>
        /// Gets a value indicating whether the container is showing placeholder text.
        /// </summary>
        public bool IsShowingPlaceholderText { get; set; }

        /// <summary>
        /// Gets or sets the placeholder text.
        /// </summary>
        public string PlaceholderText
        {
            get
            {
                return PlaceholderGlossaryEntry?.Text;
            }

            // The parent's content is replaced only when it is empty or still shows the previous
            // placeholder, so text the user typed is kept. The glossary entry is always replaced.
            set
            {
                var template = (CharacterStyle)Parent.Document.Styles.GetOrAdd(StyleTemplateType.PlaceholderText);
                if (Parent.IsContentEmpty || (PlaceholderText != null && Parent.ContainsValue(PlaceholderText)))
                {
                    Parent.SetContent(value, new CharacterFormat { Style = template }, true);
                }

                PlaceholderGlossaryEntry = Parent.Document.GlossaryDocument.AddPlaceholderEntry(value);
            }
        }

        /// <summary>
        /// When there is no mapping or no source value, the content is left untouched. Control
        /// types not listed below are ignored.
        /// </summary>
        internal void UpdateParentContent()
        {
            var value = XmlMapping?.GetSourceValue();
            if (value == null)
            {
                return;
            }

            switch (Parent.ContentControlType)
            {
                case ContentControlType.PlainText:
                    Parent.SetContent(value, CharacterFormat, false);
                    break;

                case ContentControlType.CheckBox:
                    // Only the exact lowercase string "true" checks the box. Any other value
                    // unchecks it.
                    Checked = value == "true";
                    break;

                case ContentControlType.Date:
                    DateTime date;
                    // The value must match "yyyy-MM-ddTHH:mm:ss" exactly, for example
                    // "2020-01-31T00:00:00", and is read as UTC. Any other text is shown unchanged
                    // instead of being dropped.
                    if (DateTime.TryParseExact(value, "yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal | DateTimeStyles.AdjustToUniversal, out date))
                    {
                        Date = date;
                    }
                    else
                    {
                        Parent.SetContent(value, CharacterFormat, false);
                    }

                    break;

                case ContentControlType.Picture:
                    // Bad Base64 or unreadable image data leaves the current content as it is and
                    // raises nothing.
                    try
                    {
                        byte[] buffer = Convert.FromBase64String(value);
                        var picture = new Picture(Parent.Document, new MemoryStream(buffer));
                        Parent.Content.Set(picture.Content);
                    }
#pragma warning disable CA1031 // Do not catch general exception types
                    catch (Exception)
                    {
                        // Invalid content in custom XML data. Ignore.
                    }
#pragma warning restore CA1031 // Do not catch general exception types

                    break;
            }
        }

        /// <summary>
        /// This is the reverse of UpdateParentContent. A null result means the source is left
        /// unchanged.
        /// </summary>
        internal void UpdateXmlMapping()
        {
            if (XmlMapping == null)
            {
                return;
            }

            string content = null;

            switch (Parent.ContentControlType)
            {
                case ContentControlType.PlainText:
                    content = Parent.Content.ToString().Replace("\n", string.Empty).Replace("\r", string.Empty);
                    break;

                case ContentControlType.CheckBox:
                    content = Checked ? "true" : "false";
                    break;

                case ContentControlType.Date:
                    // default(DateTime) means no date has been set. In that case the displayed
                    // text is written back instead of a formatted date.
                    if (Date != default(DateTime))
                    {
                        content = Date.ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture);
                    }
                    else
                    {
                        content = Parent.Content.ToString().Replace("\n", string.Empty).Replace("\r", string.Empty);
                    }

                    break;

                case ContentControlType.Picture:
                    // Only the first picture is written back. With no picture, the source is not
                    // changed.
                    var picture = (Picture)Parent.Content.GetChildElements(ElementType.Picture).FirstOrDefault();
                    if (picture != null)
                    {
                        content = Convert.ToBase64String(picture.PictureStream.ToArray());
                    }

                    break;
            }

            if (content == null)
            {
                return;
            }

            XmlMapping.SetSourceValue(content);
        }

        /// <summary>
        /// The clone keeps the same Parent. The owning element's clone re-parents it afterwards.
        /// Checked and Date are copied through the backing fields so that cloning never rewrites
        /// any content.
        /// </summary>
        internal ContentControlProperties Clone()
        {
            var result = new ContentControlProperties(Parent)
            {
                Title = Title,
                Tag = Tag,
                Id = Id,
                DisplayMode = DisplayMode,
                Color = Color,
            };

            result.CharacterFormat = CharacterFormat?.Clone();
            result.RemoveWhenEdited = RemoveWhenEdited;
            result.LockEditing = LockEditing;
            result.LockDeleting = LockDeleting;
            result.Multiline = Multiline;
            result.Gallery = Gallery;
            result.Category = Category;
            result.CheckedSymbol = CheckedSymbol.Clone();
            result.UncheckedSymbol = UncheckedSymbol.Clone();
            result.ListItems = ListItems.Select(item => item.Clone()).ToList();
            result.Unique = Unique;
            result.DateDisplayFormat = DateDisplayFormat;
            result.DateLocale = DateLocale;
            result.DateCalendarType = DateCalendarType;
            result.DateStorageFormat = DateStorageFormat;
            result.LockAddDeleteSection = LockAddDeleteSection;
            result.SectionTitle = SectionTitle;
            result.IsShowingPlaceholderText = IsShowingPlaceholderText;
            // The glossary entry is shared, not copied.
            result.PlaceholderGlossaryEntry = PlaceholderGlossaryEntry;
            result.XmlMapping = XmlMapping?.Clone(Parent.Document);
            result.SetCheckedWithoutContentUpdate(Checked);
            result.SetDateWithoutContentUpdate(Date);

            return result;
        }
    }
}
