/*
 * Holds the text of one chat exchange as plain auto-properties and raises PropertyChanged only for
 * IsFavorite. Bound views therefore refresh when the favorite flag flips, but not when any of the
 * strings is reassigned.
 */
using System.ComponentModel;

namespace TalbeVia.ViewModels
{
    public class ChatSessionModel : INotifyPropertyChanged
    {
        public string DateStr { get; set; } = string.Empty;
        public string Title { get; set; } = string.Empty;
        public string UserMessage { get; set; } = string.Empty;
        public string BotMessage { get; set; } = string.Empty;
        public string ReportedAt { get; set; } = string.Empty;

        private bool _isFavorite;
        public bool IsFavorite
        {
            get => _isFavorite;
            set
            {
                // Returning on an equal value means no change event is raised when nothing
                // changed.
                if (_isFavorite == value) return;
                _isFavorite = value;
                OnPropertyChanged(nameof(IsFavorite));
            }
        }

        public event PropertyChangedEventHandler? PropertyChanged;

        private void OnPropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
