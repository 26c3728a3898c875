/*
 * Holds one chat message's state for WPF data binding: its text, raw markdown, rendered
 * FlowDocument and display flags such as typing, expanded and overflowing. Each notifying setter
 * returns early when the value is unchanged and otherwise raises PropertyChanged, so bound views
 * refresh only on real changes. PlainText is not stored; it is computed from RawMarkdownText on
 * every read. The copy command picks the first non-blank text among PlainText, RawMarkdownText and
 * Text and writes it to the clipboard on the UI dispatcher.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Documents;
using Microsoft.Extensions.Logging;

namespace TalbeVia.ViewModels
{
    public class MessageModel : INotifyPropertyChanged
    {
        private bool _isTyping;
        private bool _hasDoc;
        private string _text = string.Empty;
        private string _rawMarkdownText = string.Empty;
        private bool _isExpanded;
        private bool _isOverflowing;
        private FlowDocument _document;
        /// <summary>
        /// Static, so every instance shares one logger, created from App.LoggerFactory when the
        /// type is first initialized.
        /// </summary>
        private static readonly Microsoft.Extensions.Logging.ILogger<MessageModel> _logger =
            App.LoggerFactory.CreateLogger<MessageModel>();

        // Conversation linkage
        public Guid SessionGuid { get; set; }
        public Guid UserMessageGuid { get; set; }
        public Guid AssistantMessageGuid { get; set; }

        public bool IsExpanded
        {
            get => _isExpanded;
            set
            {
                if (_isExpanded == value) return;
                _isExpanded = value;
                OnPropertyChanged(nameof(IsExpanded));
            }
        }

        public bool IsOverflowing
        {
            get => _isOverflowing;
            set
            {
                if (_isOverflowing == value) return;
                _isOverflowing = value;
                OnPropertyChanged(nameof(IsOverflowing));
            }
        }

        public bool HasDoc
        {
            get => _hasDoc;
            set
            {
                if (_hasDoc == value) return;
                _hasDoc = value;
                OnPropertyChanged(nameof(HasDoc));
            }
        }

        public string Text
        {
            get => _text;
            set
            {
                if (_text == value) return;
                _text = value;
                OnPropertyChanged(nameof(Text));
            }
        }

        public string RawMarkdownText
        {
            get => _rawMarkdownText;
            set
            {
                if (_rawMarkdownText == value) return;
                _rawMarkdownText = value;
                OnPropertyChanged(nameof(RawMarkdownText));
                // PlainText has no setter or backing field, so this is the only place its change
                // is announced; without it, bound views would keep showing stale plain text.
                OnPropertyChanged(nameof(PlainText));
            }
        }

        public FlowDocument Document
        {
            get => _document;
            set
            {
                // Compares references, not content: assigning a new FlowDocument with identical
                // content still raises a change, while reassigning the same instance does not.
                if (ReferenceEquals(_document, value)) return;
                _document = value;
                OnPropertyChanged(nameof(Document));
            }
        }

        public string PlainText => Helpers.MarkdownRichTextConverter.ToPlainText(RawMarkdownText);

        public bool IsUser { get; set; }

        public bool IsTyping
        {
            get => _isTyping;
            set
            {
                if (_isTyping == value) return;
                _isTyping = value;
                OnPropertyChanged(nameof(IsTyping));
            }
        }

        public System.Windows.Input.ICommand CopyCommand { get; }

        public MessageModel()
        {
            // Fallback example: if the markdown converts to whitespace only, the raw markdown is
            // copied instead, and if that is also blank, Text is used.
            CopyCommand = new RelayCommand(_ =>
            {
                // Always copy a PLAIN string for max clipboard compatibility
                string textToCopy = PlainText; // already string
                if (string.IsNullOrWhiteSpace(textToCopy))
                    textToCopy = RawMarkdownText;
                if (string.IsNullOrWhiteSpace(textToCopy))
                    textToCopy = Text;

                if (!string.IsNullOrWhiteSpace(textToCopy))
                {
                    // Invoke runs the clipboard write on the UI thread and blocks until it
                    // finishes; a clipboard exception is logged here rather than rethrown to the
                    // caller.
                    Application.Current.Dispatcher.Invoke(() =>
                    {
                        try
                        {
                            Clipboard.SetText(textToCopy); // plain string only
                            _logger.LogDebug("Message text copied to clipboard ({Length} chars)", textToCopy.Length);
                        }
                        catch (Exception ex)
                        {
                            _logger.LogError(ex, "Clipboard.SetText failed");
                        }
                    });
                }
                else
                {
                    _logger.LogWarning("Copy skipped: no text source available");
                }
            }, null);
        }

        public event PropertyChangedEventHandler PropertyChanged;
        /// <summary>
        /// Every caller in this class passes nameof explicitly, so the CallerMemberName default is
        /// not relied on here.
        /// </summary>
        protected void OnPropertyChanged([CallerMemberName] string name = null)
            => PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
    }
}
