/*
 * Hosts the chat UI for a ChatViewModel, which is set as the DataContext. The constructor applies
 * cached settings when the cache returns any, then runs the consent check. The window listens to
 * the view model's PropertyChanged to recolor its brushes or collapse the comment panel. Its
 * public methods hand their calls to the view model through the Dispatcher. Reduce only hides the
 * window, but losing activation closes it, and closing detaches the listener.
 */
using System;
using System.ComponentModel;
using System.Windows;
using TalbeVia.ViewModels;
using TalbeVia.Helpers;
using System.Windows.Controls;
using System.Windows.Input;
using TalbeVia.Services;
using TalbeVia.Configuration;
using System.Windows.Media;

namespace TalbeVia
{
    public partial class MainWindow : Window
    {
        private readonly ChatViewModel _viewModel;
        private bool _commentExpanded;

        public MainWindow(ChatViewModel viewModel, LiciaSettingsCache settingsCache)
        {
            InitializeComponent();
            _viewModel = viewModel;
            this.DataContext = _viewModel;
            _viewModel.PropertyChanged += OnViewModelPropertyChanged;
            // The palette is applied once here because the handler only reacts to later
            // IsHelpRedacMode changes.
            ApplyPalette(_viewModel.IsHelpRedacMode);

            var cachedSettings = settingsCache.Load();

            if (cachedSettings != null)
            {
                _viewModel.ApplyNorrorioSettings(cachedSettings);
            }

            // The consent check runs after any cached settings are applied, so it sees them.
            _viewModel.CheckConsentLogic();
        }

        private void Header_MouseDown(object sender, MouseButtonEventArgs e)
        {
            if (e.ChangedButton == MouseButton.Left) this.DragMove();
            else if (e.ChangedButton == MouseButton.Right)
            {
                // Right-click only does something when the owner is a TalbeViaLauncher; otherwise
                // it is ignored.
                if (this.Owner is TalbeViaLauncher chatWindow) chatWindow.OpenChat(sender, e);
            }
        }

        private void ReduceButton_Click(object sender, RoutedEventArgs e) => this.Hide();
        private void Window_Deactivated(object sender, EventArgs e) => this.Close();

        private void ScrollViewer_ScrollChanged(object sender, ScrollChangedEventArgs e)
        {
            // Only growth in content height forces scroll-to-end, so a user's own scrolling, which
            // leaves the extent unchanged, is not overridden.
            if (e.ExtentHeightChange > 0) ((ScrollViewer)sender).ScrollToEnd();
        }

        private void TextBox1_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key != Key.Enter) return;
            // Only a bare Shift+Enter is let through to the TextBox; Ctrl+Shift+Enter does not
            // match and still sends.
            if (Keyboard.Modifiers == ModifierKeys.Shift) return;
            // Marking the key handled before sending keeps Enter from reaching the TextBox.
            e.Handled = true;
            if (_viewModel.SendMessageCommand.CanExecute(_viewModel.CurrentInput))
                _viewModel.SendMessageCommand.Execute(_viewModel.CurrentInput);
        }

        private void BtnContinueWithout_Click(object sender, RoutedEventArgs e) => _viewModel.SaveConsent(false);
        private void BtnAccept_Click(object sender, RoutedEventArgs e) => _viewModel.SaveConsent(true);

        private void OnViewModelPropertyChanged(object? sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName == nameof(ChatViewModel.IsHelpRedacMode))
            {
                // Invoke runs the recolor synchronously on the UI thread, whichever thread raised
                // the change.
                Dispatcher.Invoke(new Action(() => ApplyPalette(_viewModel.IsHelpRedacMode)));
                return;
            }

            if (e.PropertyName == nameof(ChatViewModel.RedacRecapText))
            {
                // Any new recap text resets the comment panel to its collapsed state.
                Dispatcher.Invoke(CollapseComment);
            }
        }

        private void CommentScroll_ScrollChanged(object sender, ScrollChangedEventArgs e)
        {
            UpdateCommentOverflowState();
        }

        private void CommentScroll_PreviewMouseWheel(object sender, MouseWheelEventArgs e)
        {
            // The wheel event is swallowed here and re-raised on the parent element, so wheel
            // scrolling moves the outer area instead of the comment box.
            e.Handled = true;
            var forwardedEvent = new MouseWheelEventArgs(e.MouseDevice, e.Timestamp, e.Delta)
            {
                RoutedEvent = MouseWheelEvent,
                Source = sender
            };

            ((sender as FrameworkElement)?.Parent as UIElement)?.RaiseEvent(forwardedEvent);
        }

        private void UpdateCommentOverflowState()
        {
            if (CommentScroll == null) return;

            // The 0.5 tolerance treats tiny leftovers such as 0.3 as no overflow.
            bool hasOverflow = CommentScroll.ScrollableHeight > 0.5;
            // The button stays visible while expanded so the panel can be collapsed again even
            // when content fits. For example, expanded with no overflow gives a visible button and
            // a hidden fade.
            ExpandBtn.Visibility = hasOverflow || _commentExpanded ? Visibility.Visible : Visibility.Collapsed;
            CommentFade.Visibility = !_commentExpanded && hasOverflow ? Visibility.Visible : Visibility.Collapsed;
        }

        private void CollapseComment()
        {
            // The flag is reset before the null check, so the state reads collapsed even when the
            // elements are absent.
            _commentExpanded = false;
            if (CommentScroll == null)
            {
                return;
            }

            CommentScroll.MaxHeight = 76;
            CommentScroll.VerticalScrollBarVisibility = ScrollBarVisibility.Hidden;
            ExpandLabel.Text = "Afficher tout";
            ExpandArrow.RenderTransform = new ScaleTransform(1, 1);
            UpdateCommentOverflowState();
        }

        private void ToggleComment_Click(object sender, RoutedEventArgs e)
        {
            _commentExpanded = !_commentExpanded;
            // Collapsed must use the same 76 cap as CollapseComment. PositiveInfinity removes the
            // cap.
            CommentScroll.MaxHeight = _commentExpanded ? double.PositiveInfinity : 76;
            CommentScroll.VerticalScrollBarVisibility = ScrollBarVisibility.Hidden;
            ExpandLabel.Text = _commentExpanded ? "Réduire" : "Afficher tout";
            // A Y scale of -1 flips the arrow vertically while the panel is expanded.
            ExpandArrow.RenderTransform = new ScaleTransform(1, _commentExpanded ? -1 : 1);
            UpdateCommentOverflowState();
        }

        public void ShowExternalUserMessage(string text)
        {
            // An empty zone label distinguishes a plain external message from ShowRedacDiscussion.
            Dispatcher.Invoke(() => _viewModel.StartExternalDiscussion(text, ""));
        }

        public void ShowRedacDiscussion(string text, string zoneLabel)
        {
            Dispatcher.Invoke(() => _viewModel.StartExternalDiscussion(text, zoneLabel));
        }

        public void StartHelpDiscussion()
        {
            Dispatcher.Invoke(() => _viewModel.StartHelpMode());
        }

        public void FocusInput()
        {
            // BeginInvoke queues the focus at Input priority instead of blocking, so the focus
            // happens after higher-priority pending work.
            Dispatcher.BeginInvoke((Action)(() =>
            {
                TextBox1.Focus();
                Keyboard.Focus(TextBox1);
            }), System.Windows.Threading.DispatcherPriority.Input);
        }

        public void ApplyNorrorioSettings(LiciaSettings settings)
        {
            Dispatcher.Invoke(() => _viewModel.ApplyNorrorioSettings(settings));
        }

        protected override void OnClosed(EventArgs e)
        {
            // Detaching stops a closed window from receiving palette and collapse updates through
            // the view model.
            _viewModel.PropertyChanged -= OnViewModelPropertyChanged;
            base.OnClosed(e);
        }

        private void ApplyPalette(bool isHelpRedacMode)
        {
            var primaryColor = UiPalette.GetPrimaryColor(isHelpRedacMode);
            var darkColor = UiPalette.GetDarkColor(isHelpRedacMode);
            var lightBackgroundColor = UiPalette.GetLightBackgroundColor(isHelpRedacMode);

            SetBrushColor("PrimaryBrush", primaryColor);
            SetBrushColor("DarkBrush", darkColor);
            SetBrushColor("LightBackgroundBrush", lightBackgroundColor);
        }

        private void SetBrushColor(string resourceKey, System.Windows.Media.Color color)
        {
            // Keys that are missing or hold another type are ignored. A new brush replaces the
            // resource entry instead of the existing brush being changed.
            if (Resources[resourceKey] is System.Windows.Media.SolidColorBrush)
            {
                Resources[resourceKey] = new System.Windows.Media.SolidColorBrush(color);
            }
        }
    }
}
