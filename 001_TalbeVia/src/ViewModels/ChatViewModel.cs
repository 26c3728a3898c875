/*
 * Runs a chat pane with two modes: rewriting a text handed in through StartExternalDiscussion, and
 * usage help. Each send or regenerate opens a response scope made of a version number and a
 * CancellationTokenSource. It streams StreamChatEvent items from HttpIAService into one
 * placeholder MessageModel, and checks IsActiveResponse after each await so that an interrupted or
 * superseded reply stops writing. ResetConversationState interrupts any running reply before it
 * clears Messages, so a half-streamed answer is committed or removed first. History paging,
 * session reopening, renaming and favorites go through HttpIAService. Consent is kept in a local
 * JSON file, and changing it mid-conversation must be confirmed before ApplyFinalConsent saves it
 * and resets the chat.
 */
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.IO;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Text;
using System.Text.Json;
using System.Windows;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Markup;
using TalbeVia.Configuration;
using TalbeVia.Helpers;
using TalbeVia.Models;
using TalbeVia.Services;
using TalbeVia.ViewModels;
using Microsoft.Extensions.Logging;
using Application = System.Windows.Application;

namespace TalbeVia.ViewModels
{
    /// <summary>
    /// ViewModel principal orchestrant l'affichage du Chat, l'historique local et le streaming distant.
    /// </summary>
    public class ChatViewModel : INotifyPropertyChanged
    {
        /// <summary>
        /// Page size sent with every history request; page numbers start at 1 (see
        /// LoadHistoryAsync).
        /// </summary>
        private const int HistoryPageSize = 10;
        /// <summary>
        /// Number of random suggestions drawn by GenerateRandomSuggestions; when fewer messages
        /// exist, Take simply returns all of them.
        /// </summary>
        private const int SuggestionCount = 3;
        /// <summary>
        /// After a refusal saved at time D, CheckConsentLogic shows the popup again once at least
        /// this many days have passed; a refusal 1.5 days old keeps it hidden, one 2.1 days old
        /// shows it.
        /// </summary>
        private const int ConsentReminderDelayDays = 2;
        /// <summary>
        /// Read from the application base directory, one suggestion per line; blank lines and lines
        /// starting with '#' are skipped.
        /// </summary>
        private const string SuggestedMessagesFileName = "SuggestedMessages.txt";
        private readonly Random _random = new();
        private readonly HttpIAService _iaService;
        private readonly ILogger<ChatViewModel> _logger;
        private readonly LiciaSettingsCache _settingsCache;
        /// <summary>
        /// Filled once in the constructor and never empty, because LoadSuggestedMessages falls back
        /// to the built-in list when the file is missing, empty or unreadable.
        /// </summary>
        private readonly List<string> _allSuggestedMessages;
        /// <summary>
        /// Last history page requested; LoadHistoryAsync resets it to 1 and LoadMoreHistoryAsync
        /// increments it before each request.
        /// </summary>
        private int _numPageHistoryLoad;

        // --- PRIVATE FIELDS ---
        private MessageModel? _typingMessage; // Le pointeur vers le message de l'IA en cours de frappe

        private string _currentInput = string.Empty;
        /// <summary>
        /// False while the welcome screen shows. It decides whether a consent change applies at
        /// once or waits for confirmation, and whether ResolveRedacInitialMessage may expand a pill
        /// title.
        /// </summary>
        private bool _hasUserSentMessage;

        // --- REPORT POPUP ---
        private MessageModel? _messageToReport;
        /// <summary>
        /// Report popup state; _messageToReport holds the message chosen by ShowReportPopup until
        /// the report is confirmed or cancelled.
        /// </summary>
        private bool _isReportPopupVisible;
        private string _reportComment = string.Empty;

        private bool _isVisibleHistory;
        private bool _isVisibleInfo;

        // --- CONSENT LOGIC ---
        private bool _isConfirmationVisible;
        /// <summary>
        /// Backing value of the consent checkbox; ExecuteCancel writes it directly to restore an
        /// earlier value without running the setter logic.
        /// </summary>
        private bool _hasAcceptedConsent;
        /// <summary>
        /// Consent value captured at the first change after a message was sent; null means no
        /// change is waiting for confirmation.
        /// </summary>
        private bool? _previousConsentBeforeConfirm;
        /// <summary>
        /// True only inside ExecuteCancel's restore, so any write-back through the setter during
        /// that notification just stores the value.
        /// </summary>
        private bool _isReverting;

        /// <summary>
        /// Mirrors the HasNextPage flag of the last history page received.
        /// </summary>
        private bool _isAvailableNextPage;
        private bool _isResponseInProgress;
        private CancellationTokenSource? _responseCancellationSource;
        /// <summary>
        /// Incremented by BeginResponseScope and by InterruptCurrentResponse; a running reply
        /// compares its captured value with this one to learn whether it was superseded.
        /// </summary>
        private int _responseVersion;
        /// <summary>
        /// Start time of the current reply, compared with InterruptGracePeriod so that an early
        /// second click on Send does not cancel.
        /// </summary>
        private DateTime _responseStartedAtUtc;
        /// <summary>
        /// When true, every delta re-renders the typing document instead of waiting for
        /// StreamRenderThrottleMs.
        /// </summary>
        private bool _instantResponse;
        /// <summary>
        /// Partial reply buffers; they let FinalizeInterruptedResponse keep whatever text arrived
        /// before an interrupt.
        /// </summary>
        private string _currentTypingMarkdown = string.Empty;
        private string _currentFullResponseMarkdown = string.Empty;
        /// <summary>
        /// Sent by EnsureAuthenticatedAsync; while it counts as demo, IsDemo blocks sending and
        /// regenerating.
        /// </summary>
        private string _licence = "DEMO";
        private bool _isDemo = true;
        /// <summary>
        /// Personal context from settings; sent as is in help mode and prefixed to the source text
        /// in rewrite mode.
        /// </summary>
        private string _userContext = string.Empty;
        private bool _isVisibleConsentPopup;
        /// <summary>
        /// A send click within 600 ms of a reply starting is ignored; at 900 ms the same click
        /// interrupts the reply.
        /// </summary>
        private static readonly TimeSpan InterruptGracePeriod = TimeSpan.FromMilliseconds(600);
        /// <summary>
        /// At most one re-render per 40 ms while streaming. With deltas 10 ms and 25 ms after a
        /// render, both are skipped and one at 45 ms renders; skipped text is not lost, because
        /// each render or commit uses the whole buffer.
        /// </summary>
        private const int StreamRenderThrottleMs = 40;

        // --- FIELDS MODE ---
        private bool _isHelpRedacMode = true; // Le mode "Help" est activé direct au démarrage pour accéder aux sugestions rédac
        /// <summary>
        /// Content of the info panel, filled by LoadInfoFile.
        /// </summary>
        private FlowDocument _infoDocument = new();
        /// <summary>
        /// Session of the last help discussion, taken from "meta" events outside rewrite mode;
        /// StartHelpMode reopens it, and a failed reopen clears it.
        /// </summary>
        private Guid? _lastHelpSessionGuid;
        /// <summary>
        /// Text shown in the recap area; it stays separate from _redacSourceText, which is what
        /// gets sent as context and restored on restart.
        /// </summary>
        private string _redacRecapText = string.Empty;
        /// <summary>
        /// Recap caption; StartExternalDiscussion rebuilds it from the zone label.
        /// </summary>
        private string _redacRecapHeader = "VOTRE COMMENTAIRE";
        /// <summary>
        /// Text handed in by StartExternalDiscussion; when it is non-blank, ClearMessages restarts
        /// the rewrite discussion instead of falling back to a plain reset.
        /// </summary>
        private string _redacSourceText = string.Empty;
        /// <summary>
        /// Pill titles paired with the instructions that replace them; ResolveRedacInitialMessage
        /// matches a title exactly to swap in its instruction.
        /// </summary>
        private static readonly (string Title, string Instruction)[] RedacAccueilActions =
        {
            ("Reformuler mon commentaire", "Reformule ce texte"),
            ("Corriger l’orthographe et la syntaxe", "Corrige l’orthographe et la syntaxe de ce texte"),
            ("Compléter / enrichir mes idées", "Complète et enrichis ce texte")
        };

        /// <summary>
        /// Derived from RedacAccueilActions so that the shown pills and the lookup table cannot
        /// drift apart.
        /// </summary>
        private static readonly string[] RedacAccueilSuggestions =
            RedacAccueilActions.Select(action => action.Title).ToArray();

        /// <summary>
        /// Help-mode welcome pills; unlike the rewrite pills, they are sent exactly as shown.
        /// </summary>
        private static readonly string[] AideAccueilSuggestions =
        {
            "Comment saisir un scénario de travaux ?",
            "Où modifier les recommandations d’un audit ?",
            "Comment générer et exporter le rapport ?"
        };

        // --- COMMANDS ---
        public ICommand DisplayInfosCommand { get; }
        /// <summary>
        /// Typed as RelayCommand rather than ICommand so that IsResponseInProgress and IsDemo can
        /// call RaiseCanExecuteChanged on it.
        /// </summary>
        public RelayCommand SendMessageCommand { get; }
        public ICommand ClearMessagesCommand { get; }
        /// <summary>
        /// Concrete type kept for the same reason: IsDemo refreshes its availability.
        /// </summary>
        public RelayCommand RegenerateCommand { get; }
        public ICommand ConfirmCommand { get; }
        public ICommand CancelCommand { get; }
        public ICommand ShowReportPopupCommand { get; }
        public ICommand CancelReportCommand { get; }
        public ICommand ConfirmReportCommand { get; }
        public ICommand DisplayHistoryCommand { get; }
        public ICommand SelectSessionCommand { get; }
        public ICommand ToggleFavoriteCommand { get; }
        public ICommand EditSessionTitleCommand { get; }
        public ICommand LoadMoreHistoryCommand { get; }
        public ICommand ToggleHelpRedacModeCommand { get; }

        // --- PUBLIC PROPERTIES ---
        public ObservableCollection<string> SuggestedMessages { get; } = new();
        /// <summary>
        /// Plain list copy of SuggestedMessages, replaced on every refill; assigning it raises no
        /// change notification.
        /// </summary>
        public List<string> CurrentSuggestedMessages { get; set; } = new();
        /// <summary>
        /// Display order: each user message is followed by its assistant reply, and during a reply
        /// the last item is the _typingMessage placeholder.
        /// </summary>
        public ObservableCollection<MessageModel> Messages { get; } = new();
        /// <summary>
        /// Summaries for the history panel; LoadHistoryPageAsync adds to it or replaces it.
        /// </summary>
        public ObservableCollection<HistoryListeSessionsSummaries> Sessions { get; } = new();

        /// <summary>
        /// Bound to the input box; SendMessageAsync clears it once the user message is added.
        /// </summary>
        public string CurrentInput
        {
            get => _currentInput;
            set
            {
                // Same-value guard shared by the simple properties: no notification is raised when
                // nothing changed.
                if (_currentInput == value) return;
                _currentInput = value;
                OnPropertyChanged();
            }
        }

        public bool HasUserSentMessage
        {
            get => _hasUserSentMessage;
            set
            {
                if (_hasUserSentMessage == value) return;
                _hasUserSentMessage = value;
                OnPropertyChanged();
            }
        }

        public bool IsReportPopupVisible
        {
            get => _isReportPopupVisible;
            set
            {
                if (_isReportPopupVisible == value) return;
                _isReportPopupVisible = value;
                OnPropertyChanged();
            }
        }

        public string ReportComment
        {
            get => _reportComment;
            set
            {
                if (_reportComment == value) return;
                _reportComment = value;
                OnPropertyChanged();
            }
        }

        public bool IsVisibleHistory
        {
            get => _isVisibleHistory;
            set
            {
                if (_isVisibleHistory == value) return;
                _isVisibleHistory = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// Opening or closing the info panel always hides the history panel.
        /// </summary>
        public bool IsVisibleInfo
        {
            get => _isVisibleInfo;
            set
            {
                if (_isVisibleInfo == value) return;
                
                if (IsVisibleHistory)
                {
                    IsVisibleHistory = false;
                }

                _isVisibleInfo = value;
                OnPropertyChanged();

                // Closing the info panel while a consent confirmation is pending cancels it, which
                // restores the earlier checkbox value.
                if (!value && IsConfirmationVisible)
                    ExecuteCancel(null);
            }
        }

        public bool IsConfirmationVisible
        {
            get => _isConfirmationVisible;
            set
            {
                if (_isConfirmationVisible == value) return;
                _isConfirmationVisible = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// Consent changes take three paths: a restore in progress just stores the value, a change
        /// before any message applies and saves at once, and a change mid-conversation waits for
        /// confirmation.
        /// </summary>
        public bool HasAcceptedConsent
        {
            get => _hasAcceptedConsent;
            set
            {
                if (_hasAcceptedConsent == value) return;

                // Set only by ExecuteCancel while it restores the earlier value; no confirmation
                // logic may run then.
                if (_isReverting)
                {
                    _hasAcceptedConsent = value;
                    OnPropertyChanged();
                    return;
                }

                // Example: consent is false and a message was sent. Checking the box saves false
                // as the previous value and shows the confirmation; unchecking it again matches
                // that previous value, so the confirmation closes and nothing is saved.
                if (HasUserSentMessage)
                {
                    // 1. Save state before change
                    if (_previousConsentBeforeConfirm == null)
                    {
                        _previousConsentBeforeConfirm = _hasAcceptedConsent; // State before conversation started
                    }

                    // 2. If confirmation is already visible AND 'value' matches our saved state -> User reverted to original choice
                    if (IsConfirmationVisible && _previousConsentBeforeConfirm is { } previous && value == previous)
                    {
                        _hasAcceptedConsent = value;
                        OnPropertyChanged();
                        IsConfirmationVisible = false;
                        _previousConsentBeforeConfirm = null;
                    }
                    else
                    {
                        // Any other change keeps the confirmation open; ExecuteConfirm or
                        // ExecuteCancel resolves it later.
                        _hasAcceptedConsent = value;
                        OnPropertyChanged();
                        IsConfirmationVisible = true;
                    }
                }
                else
                {
                    _hasAcceptedConsent = value;
                    OnPropertyChanged();
                    // Before any message the choice is final: it is saved to disk and the
                    // conversation is reset through ClearMessages.
                    ApplyFinalConsent(value);
                }
            }
        }

        public bool IsAvailableNextPage
        {
            get => _isAvailableNextPage;
            set
            {
                if (_isAvailableNextPage == value) return;
                _isAvailableNextPage = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// Refreshes SendMessageCommand because the same command acts as a stop button while a
        /// reply is running, even in demo mode.
        /// </summary>
        public bool IsResponseInProgress
        {
            get => _isResponseInProgress;
            private set
            {
                if (_isResponseInProgress == value) return;
                _isResponseInProgress = value;
                OnPropertyChanged();
                SendMessageCommand.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// Recomputed only by ApplyNorrorioSettings; it refreshes both send and regenerate
        /// availability.
        /// </summary>
        public bool IsDemo
        {
            get => _isDemo;
            private set
            {
                if (_isDemo == value) return;
                _isDemo = value;
                OnPropertyChanged();
                SendMessageCommand.RaiseCanExecuteChanged();
                RegenerateCommand.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// No equality guard here: every assignment raises a notification.
        /// </summary>
        public FlowDocument InfoDocument
        {
            get => _infoDocument;
            set
            {
                _infoDocument = value;
                OnPropertyChanged();
            }
        }

        public bool IsVisibleConsentPopup
        {
            get => _isVisibleConsentPopup;
            set
            {
                if (_isVisibleConsentPopup == value) return;
                _isVisibleConsentPopup = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// Changing the mode also notifies every computed text that depends on it, so the header,
        /// welcome text and placeholder update together.
        /// </summary>
        public bool IsHelpRedacMode
        {
            get => _isHelpRedacMode;
            private set
            {
                if (_isHelpRedacMode == value) return;
                _isHelpRedacMode = value;
                OnPropertyChanged();
                OnPropertyChanged(nameof(HeaderSubtitle));
                OnPropertyChanged(nameof(WelcomeTitle));
                OnPropertyChanged(nameof(WelcomeMessage));
                OnPropertyChanged(nameof(SuggestionsHeader));
                OnPropertyChanged(nameof(InputPlaceholder));
                OnPropertyChanged(nameof(HasRedacRecap));
            }
        }

        // --- PROPRIÉTÉS CALCULÉES POUR LE XAML ---
        public string HeaderSubtitle => IsHelpRedacMode ? "L’assistant rédactionnel" : "Aide à l’utilisation";
        public string WelcomeTitle => IsHelpRedacMode ? "Votre texte est prêt" : "Bienvenue";
        public string WelcomeMessage => IsHelpRedacMode
            ? "J’ai bien reçu votre saisie. Je peux la compléter, la corriger ou la reformuler — sans jamais rédiger à votre place."
            : "Une question sur l’utilisation de TORLAVO V4 ? Où trouver une fonction, comment saisir une donnée... je vous guide pas à pas.";
        public string SuggestionsHeader => IsHelpRedacMode ? "Que puis-je faire pour vous ?" : "Questions fréquentes";
        public string InputPlaceholder => IsHelpRedacMode ? "Écrire une demande..." : "Poser une question...";
        /// <summary>
        /// The recap shows only in rewrite mode and only when there is text to show.
        /// </summary>
        public bool HasRedacRecap => IsHelpRedacMode && !string.IsNullOrWhiteSpace(_redacRecapText);

        public string RedacRecapHeader
        {
            get => _redacRecapHeader;
            set { _redacRecapHeader = value; OnPropertyChanged(); }
        }

        /// <summary>
        /// Also notifies HasRedacRecap, because it depends on this text.
        /// </summary>
        public string RedacRecapText
        {
            get => _redacRecapText;
            set { _redacRecapText = value; OnPropertyChanged(); OnPropertyChanged(nameof(HasRedacRecap)); }
        }

        /// <summary>
        /// Loads the suggestion pool, builds the commands, then loads the info document and the
        /// first random suggestions. The commands must exist before IsResponseInProgress or IsDemo
        /// change, because their setters call RaiseCanExecuteChanged.
        /// </summary>
        public ChatViewModel(HttpIAService iaService, ILogger<ChatViewModel> logger,
            LiciaSettingsCache settingsCache)
        {
            _iaService = iaService;
            _logger = logger;
            _settingsCache = settingsCache;
            _allSuggestedMessages = LoadSuggestedMessages();

            // Initialisation des Commands
            SendMessageCommand = new RelayCommand(
                parameter => ExecuteSendOrInterrupt(parameter as string),
                _ => IsResponseInProgress || !IsDemo
            );
            // The async command lambdas below await methods that log their own failures.
            ClearMessagesCommand = new RelayCommand(ClearMessages);
            DisplayInfosCommand = new RelayCommand(DisplayInfos);
            ConfirmCommand = new RelayCommand(ExecuteConfirm);
            CancelCommand = new RelayCommand(ExecuteCancel);
            LoadMoreHistoryCommand = new RelayCommand(
                async _ => await LoadMoreHistoryAsync()
                );
            DisplayHistoryCommand = new RelayCommand(
                async _ => await ToggleHistoryAsync() // Utilisation du wrapper async void ici
            );
            SelectSessionCommand = new RelayCommand(
                async session => await OpenSessionAsync(session as HistoryListeSessionsSummaries)
            );
            ToggleFavoriteCommand = new RelayCommand(
                async session => await ToggleFavoriteAsync(session as HistoryListeSessionsSummaries)
            );
            EditSessionTitleCommand = new RelayCommand(
                async session => await EditSessionTitleAsync(session as HistoryListeSessionsSummaries)
            );            
            ShowReportPopupCommand = new RelayCommand(
                message => ShowReportPopup(message as MessageModel)
                );
            CancelReportCommand = new RelayCommand(_ => CancelReport());
            ConfirmReportCommand = new RelayCommand(async _ => await ConfirmReportAsync());
            // Unavailable in demo mode; RegenerateLastResponseAsync also refuses to run while a
            // reply is in progress.
            RegenerateCommand = new RelayCommand(
                async message => await RegenerateLastResponseAsync(message as MessageModel),
                _ => !IsDemo
            );

            ToggleHelpRedacModeCommand = new RelayCommand(_ => ToggleHelpRedacMode());

            // The first suggestions are random ones from the pool, even though the view model
            // starts in rewrite mode.
            LoadInfoFile();
            GenerateRandomSuggestions();
        }

        // --- EVENTS ---
        public event PropertyChangedEventHandler? PropertyChanged;

        /// <summary>
        /// CallerMemberName fills in the calling property's name; computed properties are notified
        /// by passing their names explicitly.
        /// </summary>
        private void OnPropertyChanged([CallerMemberName] string? propertyName = null) =>
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));

        private void ToggleHelpRedacMode()
        {
            IsHelpRedacMode = !IsHelpRedacMode;
        }

        // --- LOGIC & METHODS ---

        public void ApplyNorrorioSettings(LiciaSettings settings)
        {
            // Only fields marked as present are applied; the others keep their current values.
            if (settings.HasContextPerso)
            {
                _userContext = settings.ContextPerso!;
            }

            if (settings.HasInstantResponse)
            {
                _instantResponse = settings.InstantResponse;
            }

            if (settings.HasLicence)
            {
                _licence = settings.Licence!;
                // IsDemo is recomputed only when a licence arrives, so a demo licence disables
                // sending right away.
                IsDemo = IsDemoLicence(_licence);
            }

            // The whole settings object is cached, whichever fields it carried.
            _settingsCache.Save(settings);
        }

        /// <summary>
        /// Blank licences count as demo, and so does "DEMO" in any case after trimming: " demo "
        /// and "" both return true.
        /// </summary>
        private static bool IsDemoLicence(string licence)
        {
            return string.IsNullOrWhiteSpace(licence)
                   || string.Equals(licence.Trim(), "DEMO", StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// While a reply runs, the send button stops it instead of sending; a click inside the
        /// grace period does nothing.
        /// </summary>
        private void ExecuteSendOrInterrupt(string? message)
        {
            if (IsResponseInProgress)
            {
                if (DateTime.UtcNow - _responseStartedAtUtc < InterruptGracePeriod)
                    return;

                InterruptCurrentResponse();
                return;
            }

            SendMessage(message ?? string.Empty);
        }

        /// <summary>
        /// Each reply gets a fresh source and the next version number, for example 4 then 5. The
        /// returned pair is passed to every later check and to CompleteResponseScope.
        /// </summary>
        private (int responseVersion, CancellationTokenSource cancellationSource) BeginResponseScope()
        {
            var cancellationSource = new CancellationTokenSource();
            _responseCancellationSource = cancellationSource;
            _responseVersion++;
            IsResponseInProgress = true;
            _responseStartedAtUtc = DateTime.UtcNow;

            return (_responseVersion, cancellationSource);
        }

        /// <summary>
        /// A reply stays active only while no newer scope or interrupt has bumped the version, its
        /// source is still the current one, and nobody has cancelled it.
        /// </summary>
        private bool IsActiveResponse(int responseVersion, CancellationTokenSource cancellationSource)
        {
            return _responseVersion == responseVersion
                   && ReferenceEquals(_responseCancellationSource, cancellationSource)
                   && !cancellationSource.IsCancellationRequested;
        }

        /// <summary>
        /// Clears the shared state only if it still belongs to this scope. Example: reply 5 is
        /// interrupted (version 6) and a new send starts version 7; when reply 5's finally block
        /// runs, 7 is not 5, so IsResponseInProgress stays true for reply 7.
        /// </summary>
        private void CompleteResponseScope(int responseVersion, CancellationTokenSource cancellationSource)
        {
            if (ReferenceEquals(_responseCancellationSource, cancellationSource))
            {
                _responseCancellationSource = null;
            }

            if (_responseVersion == responseVersion)
            {
                IsResponseInProgress = false;
            }

            cancellationSource.Dispose();
        }

        /// <summary>
        /// Does nothing when no reply is running. The version is bumped and the source released
        /// before Cancel, so the stream loop sees itself as inactive; the partial text is then
        /// committed or removed.
        /// </summary>
        private void InterruptCurrentResponse()
        {
            var cancellationSource = _responseCancellationSource;
            if (cancellationSource == null)
                return;

            _responseVersion++;
            _responseCancellationSource = null;
            IsResponseInProgress = false;

            cancellationSource.Cancel();
            FinalizeInterruptedResponse();
            cancellationSource.Dispose();
        }

        /// <summary>
        /// Lines are trimmed, blanks and '#' lines dropped and exact duplicates removed. Any
        /// exception or an empty result falls back to the built-in list.
        /// </summary>
        private static List<string> LoadSuggestedMessages()
        {
            try
            {
                var filePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, SuggestedMessagesFileName);
                if (File.Exists(filePath))
                {
                    var messages = File.ReadAllLines(filePath)
                        .Select(line => line.Trim())
                        .Where(line => !string.IsNullOrWhiteSpace(line))
                        .Where(line => !line.StartsWith("#", StringComparison.Ordinal))
                        .Distinct(StringComparer.Ordinal)
                        .ToList();

                    if (messages.Count > 0)
                    {
                        return messages;
                    }
                }
            }
            catch
            {
                // fallback souple: si le fichier est indisponible, on utilise les suggestions embarquées
            }

            return GetDefaultSuggestedMessages();
        }

        /// <summary>
        /// Built-in suggestion pool, used whenever the file yields nothing.
        /// </summary>
        private static List<string> GetDefaultSuggestedMessages()
        {
            return new List<string>
            {
                "Comment améliorer l’étiquette climat ?",
                "Comment prioriser les travaux de rénovation ?",
                "Quels travaux améliorent le plus le DPE ?",
                "Quelle est la différence entre DTA et RAAT ?",
                "Qu’est-ce que le diagnostic amiante ?",
                "Qu’est-ce que le diagnostic plomb ?",
                "Qu’est-ce que le diagnostic gaz ?",
                "Qu’est-ce que le diagnostic électricité ?",
                "Qu’est-ce que le diagnostic termites ?",
                "Qu’est-ce que le mesurage Loi Carrez ?",
                "Qu’est-ce que le mesurage Loi Boutin ?",
                "Quelle est la différence entre EP et EF ?",
                "Qu’est-ce qu’une passoire thermique ?",
                "Quand est-ce qu'un logement est interdit à la location ?",
                "Quand doit-on faire un audit énergétique ?",
                "Qu’est-ce qu’un audit énergétique réglementaire ?",
                "Qu’est-ce qu’un mur de refend ?",
                "Comment reconnaître une ventilation SF ou DF ?",
                "Quelle est la différence entre ITI et ITE ?",
                "Qu’est-ce que l’ITR (Isolation Thermique Répartie) ?",
                "Qu’est-ce que le coefficient U d’une paroi ?",
                "Quelle est la différence entre U et R ?",
                "Qu’est-ce que le facteur solaire Sw ?",
                "Quelle est la différence entre inertie lourde et légère ?"
            };
        }

        /// <summary>
        /// Closes the info panel first. Authentication and loading run only when the panel opens;
        /// if authentication fails, the error is logged and the list is not reloaded.
        /// </summary>
        private async Task ToggleHistoryAsync()
        {
            if (IsVisibleInfo) IsVisibleInfo = false;
            
            IsVisibleHistory = !IsVisibleHistory;
            if (IsVisibleHistory)
            {            
                try
                {
                    await EnsureAuthenticatedAsync();
                }
                catch (Exception ex)
                {
                    _logger.LogError(ex, "Failed to authenticate before loading history");
                    return;
                }
                await LoadHistoryAsync();
            }
        }

        /// <summary>
        /// Restarts paging at page 1 and replaces the current list.
        /// </summary>
        public async Task LoadHistoryAsync()
        {
            try
            {
                _numPageHistoryLoad = 1;
                await LoadHistoryPageAsync(_numPageHistoryLoad, true);
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, "Failed to load first history page");
            }
        }

        /// <summary>
        /// Appends the next page to the existing list.
        /// </summary>
        private async Task LoadMoreHistoryAsync()
        {
            try
            {
                _numPageHistoryLoad++;
                await LoadHistoryPageAsync(_numPageHistoryLoad, false);
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, "Failed to load history page {Page}", _numPageHistoryLoad);
            }
        }

        /// <summary>
        /// The list is cleared only after the response arrives, so old entries stay visible while
        /// waiting. HasNextPage is applied even when Items is null, and sessions with neither a
        /// last user nor a last assistant message are skipped.
        /// </summary>
        private async Task LoadHistoryPageAsync(int pageNumber, bool clearExisting)
        {
            var result = await _iaService.ExecuteLoadHistoryAsync(pageNumber, HistoryPageSize);

            if (clearExisting)
            {
                Sessions.Clear();
            }
            IsAvailableNextPage = result.HasNextPage;

            if (result.Items == null)
                return;

            foreach (var item in result.Items)
            {
                if (item.LastAssistantMessage is not null || item.LastUserMessage is not null)
                    Sessions.Add(CreateSessionSummary(item));
            }
        }

        /// <summary>
        /// Copies the server item into a fresh summary. The edit box starts with the current title,
        /// the assistant text is flattened to plain text and both dates are reformatted.
        /// </summary>
        private static HistoryListeSessionsSummaries CreateSessionSummary(HistoryListeSessionsSummaries item)
        {
            return new HistoryListeSessionsSummaries
            {
                Guid = item.Guid,
                Mode = item.Mode,
                Title = item.Title,
                EditableTitle = item.Title,
                LastUserMessage = item.LastUserMessage,
                LastAssistantMessage = TalbeVia.Helpers.MarkdownRichTextConverter.ToPlainText(item.LastAssistantMessage),
                IsFavorite = item.IsFavorite,
                UpdatedAtUtc = FormatApiDate(item.UpdatedAtUtc),
                ReportedAtUtc = FormatApiDate(item.ReportedAtUtc)
            };
        }

        /// <summary>
        /// Blank input gives an empty string. A parseable value, read with the current culture,
        /// becomes local day/month - hour:minute; anything else is returned unchanged.
        /// </summary>
        private static string FormatApiDate(string? dateRaw)
        {
            if (string.IsNullOrWhiteSpace(dateRaw)) return string.Empty;

            if (DateTime.TryParse(dateRaw, out var dt))
            {
                return dt.ToLocalTime().ToString("dd/MM - HH:mm");
            }
            
            return dateRaw; // Fallback si le format n'est pas standard
        }

        /// <summary>
        /// Session mode value that identifies a rewrite session; compared without regard to case.
        /// </summary>
        private const string RedacSessionMode = "editing-assistance";

        /// <summary>
        /// Ignores null. Otherwise it resets the chat, restores the session's mode and drops any
        /// rewrite source, so ClearMessages then does a plain reset.
        /// </summary>
        private async Task OpenSessionAsync(HistoryListeSessionsSummaries session)
        {
            if (session == null) return;

            IsVisibleHistory = false;
            ResetConversationState();

            // La session reprend dans son mode d'origine : réécriture (rédac) reprend en mode
            // rédac, tandis qu'aide repart en aide.
            IsHelpRedacMode = string.Equals(session.Mode, RedacSessionMode, StringComparison.OrdinalIgnoreCase);

            // Reprendre une session ferme l'assistant : pas de récap texte ni de source rédac résiduels.
            _redacSourceText = string.Empty;
            RedacRecapText = string.Empty;

            // Set before loading so the welcome screen stays hidden and consent changes go through
            // confirmation.
            HasUserSentMessage = true;

            try
            {
                // Only page 1, with at most 50 messages, is loaded; on failure the error is logged
                // and the chat stays empty.
                var loaded = await _iaService.ExecuteLoadSessionAsync(session.Guid, 1, 50);
                if (loaded.Items == null) return;

                // The received order is reversed before appending, so the first item received is
                // shown last.
                foreach (var message in loaded.Items.Reverse())
                    Messages.Add(CreateMessageFromSession(message, session.Guid));
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, "Failed to open session {SessionGuid}", session.Guid);
            }
        }

        /// <summary>
        /// Assistant messages open expanded and user messages collapsed; each message's own guid
        /// goes into AssistantMessageGuid, which is what reporting sends.
        /// </summary>
        private static MessageModel CreateMessageFromSession(SessionLoaded message, Guid sessionGuid)
        {
            return new MessageModel
            {
                SessionGuid = sessionGuid,
                AssistantMessageGuid = message.guid,
                IsUser = message.isUser,
                IsTyping = false,
                IsExpanded = !message.isUser,
                RawMarkdownText = message.content,
                Text = message.content,
                Document = TalbeVia.Helpers.MarkdownRichTextConverter.ToFlowDocument(message.content),
            };
        }

        /// <summary>
        /// Sends the session's current IsFavorite value as is; this method does not change the
        /// local flag.
        /// </summary>
        private async Task ToggleFavoriteAsync(HistoryListeSessionsSummaries? session)
        {
            if (session == null) return;

            try
            {
                await _iaService.ExecuteFavoriteAsync(session.Guid, session.IsFavorite);
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, "Failed to toggle favorite for session {SessionGuid}", session.Guid);
            }
        }

        /// <summary>
        /// Two-step edit: the first call opens the edit box, the second validates. Example: title
        /// "A" edited to "  B " sends "B"; a blank edit restores "A"; an unchanged edit just
        /// closes. IsUpdatingTitle blocks a second call while a rename is in flight.
        /// </summary>
        private async Task EditSessionTitleAsync(HistoryListeSessionsSummaries? session)
        {
            if (session == null || session.IsUpdatingTitle) return;

            if (!session.IsEditingTitle)
            {
                session.EditableTitle = session.Title;
                session.IsEditingTitle = true;
                return;
            }

            var newTitle = session.EditableTitle.Trim();
            if (string.IsNullOrWhiteSpace(newTitle))
            {
                session.EditableTitle = session.Title;
                session.IsEditingTitle = false;
                return;
            }

            if (string.Equals(newTitle, session.Title, StringComparison.Ordinal))
            {
                session.IsEditingTitle = false;
                return;
            }

            // If the rename fails, the edit box stays open with the typed text so the user can
            // retry.
            try
            {
                session.IsUpdatingTitle = true;
                await _iaService.ExecuteUpdateSessionTitleAsync(session.Guid, newTitle);
                session.Title = newTitle;
                session.EditableTitle = newTitle;
                session.IsEditingTitle = false;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, "Failed to rename session {SessionGuid}", session.Guid);
            }
            finally
            {
                session.IsUpdatingTitle = false;
            }
        }

        /// <summary>
        /// Shuffles by random sort keys and keeps the first SuggestionCount items.
        /// </summary>
        private void GenerateRandomSuggestions()
        {
            SuggestedMessages.Clear();

            // En mode rédac, les pills du message d’accueil sont posées explicitement (StartExternalDiscussion).
            var distinctStaticSuggestions = _allSuggestedMessages
                .OrderBy(_ => _random.Next())
                .Take(SuggestionCount)
                .ToList();

            foreach (var suggestion in distinctStaticSuggestions)
                SuggestedMessages.Add(suggestion);

            CurrentSuggestedMessages = SuggestedMessages.ToList();
        }

        /// <summary>
        /// In rewrite mode with a source text, going back restarts the rewrite welcome; in all
        /// other cases the chat is reset and keeps its current mode.
        /// </summary>
        private void ClearMessages()
        {
            // En redac, le bouton de retour ne doit jamais repartir en aide.
            if (IsHelpRedacMode && !string.IsNullOrWhiteSpace(_redacSourceText))
            {
                RestartRedacDiscussion();
                return;
            }

            ResetConversationState();
        }

        /// <summary>
        /// Redémarre la discussion en mode redac sur le texte d'origine.
        /// Le texte d'origine est rappelé dans la zone du récap (non envoyé tout seul)
        /// afin que l'utilisateur choisisse une action explicitement.
        /// </summary>
        private void RestartRedacDiscussion()
        {
            // The reset first fills random suggestions; SetAccueilSuggestions at the end replaces
            // them with the rewrite pills, so the order of these calls matters.
            ResetConversationState();
            IsVisibleHistory = false;
            IsVisibleInfo = false;
            IsHelpRedacMode = true;
            RedacRecapText = _redacSourceText;
            HasUserSentMessage = false;
            SetAccueilSuggestions(RedacAccueilSuggestions);
        }

        /// <summary>
        /// Replaces both suggestion collections with the given list.
        /// </summary>
        private void SetAccueilSuggestions(IEnumerable<string> suggestions)
        {
            SuggestedMessages.Clear();
            foreach (var suggestion in suggestions)
                SuggestedMessages.Add(suggestion);
            CurrentSuggestedMessages = SuggestedMessages.ToList();
        }

        /// <summary>
        /// Construit le contexte envoyé à l'API pour une discussion redac :
        /// la personnalisation utilisateur puis le texte source que l'utilisateur a collé
        /// lui-même, balisé pour que l'IA sache d'où il vient.
        /// </summary>
        private string BuildRedacContext()
        {
            // Example: context "X" and source "Y" give "X", the tag line, then "Y", separated by
            // newlines.
            if (!string.IsNullOrWhiteSpace(_redacSourceText))
                return _userContext + "\n[Texte saisi par l'utilisateur]\n" + _redacSourceText;

            return _userContext ?? string.Empty;
        }

        /// <summary>
        /// En redac, un premier message "infinitif" que l’utilisateur recopie (pill ou zone
        /// « Prochaine action ») devient une phrase à l’impératif appliquée au texte source.
        /// Les questions et le corps du texte restent inchangés.
        /// </summary>
        private string? ResolveRedacInitialMessage(string? message)
        {
            // Expansion applies only to the first message of a rewrite discussion that has a
            // source text; every other message passes through unchanged.
            if (!IsHelpRedacMode || HasUserSentMessage || string.IsNullOrWhiteSpace(_redacSourceText))
                return message;

            // When no title matches, FirstOrDefault on the tuple array returns (null, null), so
            // Instruction is null and the message is kept; a matching pill title becomes its
            // instruction followed by the source text.
            var action = RedacAccueilActions.FirstOrDefault(action => action.Title == message);
            return action.Instruction is not null
                ? $"{action.Instruction} :\n\n{_redacSourceText}"
                : message;
        }

        /// <summary>
        /// Public entry point for rewriting a text from outside. A null message is treated as
        /// empty, and the recap caption includes the upper-cased zone label when one is given.
        /// </summary>
        public void StartExternalDiscussion(string message, string zoneLabel = "")
        {
            ResetConversationState();
            IsVisibleHistory = false;
            IsVisibleInfo = false;

            // L'entrée dans l'assistant bascule en mode réécriture (pill inline d'une zone du rapport).
            IsHelpRedacMode = true;

            _redacSourceText = message ?? string.Empty;
            RedacRecapText = message ?? string.Empty;
            RedacRecapHeader = string.IsNullOrWhiteSpace(zoneLabel)
                ? "VOTRE COMMENTAIRE"
                : $"VOTRE {zoneLabel.ToUpperInvariant()}";
            HasUserSentMessage = false;
            SetAccueilSuggestions(RedacAccueilSuggestions);
        }

        /// <summary>
        /// Point d'entrée de l'icône barre de gauche. Si une discussion d'aide a déjà eu lieu,
        /// on la ré-ouvre telle qu'elle a été fermée ; sinon on part sur une nouvelle discussion d'aide.
        /// </summary>
        public void StartHelpMode()
        {
            // Déjà en aide : ne pas écraser la discussion en cours (historique, session, saisie).
            if (!IsHelpRedacMode)
                return;

            // Outside help mode this reopens the last help session if one is known, otherwise it
            // starts a fresh one. The reopen task is not awaited because it handles its own
            // failures.
            if (_lastHelpSessionGuid is { } lastHelpSessionGuid)
                _ = ReopenHelpDiscussionAsync(lastHelpSessionGuid);
            else
                StartFreshHelpMode();
        }

        /// <summary>Bouton « Aide à l’utilisation » : toujours une discussion toute neuve.</summary>
        private void StartFreshHelpMode()
        {
            // Resets the chat, then switches to help mode, drops any rewrite source and shows the
            // help pills in place of the random ones.
            ResetConversationState();
            IsVisibleHistory = false;
            IsVisibleInfo = false;
            IsHelpRedacMode = false;

            _redacSourceText = string.Empty;
            RedacRecapText = string.Empty;
            HasUserSentMessage = false;

            SetAccueilSuggestions(AideAccueilSuggestions);
        }

        /// <summary>
        /// The rewrite source is dropped and the chat reset before loading, and HasUserSentMessage
        /// is set to true so the welcome screen stays hidden.
        /// </summary>
        private async Task ReopenHelpDiscussionAsync(Guid sessionGuid)
        {
            IsVisibleHistory = false;
            IsVisibleInfo = false;
            IsHelpRedacMode = false;
            _redacSourceText = string.Empty;
            RedacRecapText = string.Empty;
            ResetConversationState();
            HasUserSentMessage = true;

            try
            {
                // Authenticates first, because reopening can be the first server call of the run.
                await EnsureAuthenticatedAsync();

                var loaded = await _iaService.ExecuteLoadSessionAsync(sessionGuid, 1, 50);
                if (loaded.Items == null) return;

                foreach (var message in loaded.Items.Reverse())
                    Messages.Add(CreateMessageFromSession(message, sessionGuid));
            }
            catch (Exception ex)
            {
                // Any failure, missing session included, forgets the stored guid and falls back to
                // a fresh help discussion.
                _logger.LogError(ex, "Failed to reopen last help session {SessionGuid}", sessionGuid);

                // La discussion n'existe plus côté serveur : on retombe sur une nouvelle discussion d'aide.
                _lastHelpSessionGuid = null;
                StartFreshHelpMode();
            }
        }

        /// <summary>
        /// Interrupts first so that a running reply is stopped and its placeholder settled before
        /// Messages is cleared. Mode and recap are left to the callers; the service session is
        /// reset at the end.
        /// </summary>
        private void ResetConversationState()
        {
            InterruptCurrentResponse();
            Messages.Clear();
            GenerateRandomSuggestions();
            HasUserSentMessage = false;
            CurrentInput = string.Empty;
            _iaService.ResetSession();
        }

        /// <summary>
        /// Public async void entry; it returns at once when a reply is running, and
        /// SendMessageAsync handles its own errors.
        /// </summary>
        public async void SendMessage(string? message)
        {
            if (IsResponseInProgress)
                return;

            await SendMessageAsync(message);
        }

        private async Task SendMessageAsync(string? message)
        {
            // Blank text, a running reply or demo mode each make this a no-op.
            if (string.IsNullOrWhiteSpace(message) || IsResponseInProgress || IsDemo)
                return;

            // Resolved before the user message is added, so the bubble shows the expanded
            // instruction that is actually sent.
            message = ResolveRedacInitialMessage(message);

            Messages.Add(CreateUserMessage(message));
            HasUserSentMessage = true;
            CurrentInput = string.Empty;

            // The scope starts after the user message and before the placeholder, so an interrupt
            // during authentication still finds the placeholder and removes it.
            var (responseVersion, cancellationSource) = BeginResponseScope();
            StartBotTyping();

            try
            {
                await EnsureAuthenticatedAsync(cancellationSource.Token);
                // Authentication awaits; if the user interrupted meanwhile, nothing is sent.
                if (!IsActiveResponse(responseVersion, cancellationSource)) return;

                // Rewrite mode sends the source text as context; help mode sends only the personal
                // context.
                var stream = IsHelpRedacMode
                    ? _iaService.ExecuteHelpRedacStreamAsync(message, HasAcceptedConsent, BuildRedacContext(),
                        cancellationSource.Token)
                    : _iaService.ExecuteUsageHelpStreamAsync(message, HasAcceptedConsent, _userContext,
                        cancellationSource.Token);

                await StreamBotResponseAsync(stream, responseVersion, cancellationSource);
            }
            catch (OperationCanceledException) when (cancellationSource.IsCancellationRequested)
            {
                // Interrompu volontairement — pas d'erreur à afficher.
            }
            catch (Exception)
            {
                // The error text replaces the placeholder only while this reply is still current,
                // so a newer reply's placeholder is never overwritten.
                if (IsActiveResponse(responseVersion, cancellationSource))
                {
                    StopBotTyping(BuildUnreachableBackendMessage());
                }
            }
            finally
            {
                CompleteResponseScope(responseVersion, cancellationSource);
            }
        }

        /// <summary>
        /// Resends the nearest user message before the clicked one and appends a new reply at the
        /// end; earlier messages stay. Example: with [U1, A1, U2, A2], clicking A1 appends a copy
        /// of U1 and a fresh reply.
        /// </summary>
        public async Task RegenerateLastResponseAsync(MessageModel? clickedMsg)
        {
            if (clickedMsg is null || IsResponseInProgress || IsDemo)
                return;

            var msgIndex = Messages.IndexOf(clickedMsg);
            // -1 (not found) and 0 (nothing before it) both stop here.
            if (msgIndex <= 0)
                return;

            var lastUserMessage = Messages.Take(msgIndex)
                .LastOrDefault(message => message.IsUser)?.Text;
            if (lastUserMessage is null)
                return;

            Messages.Add(CreateUserMessage(lastUserMessage)); //Important pour envoyer au backend sans message user le backend plante

            // Same scope handling as SendMessageAsync, without the authentication step.
            var (responseVersion, cancellationSource) = BeginResponseScope();
            StartBotTyping();

            try
            {
                var stream = IsHelpRedacMode
                    ? _iaService.ExecuteHelpRedacStreamAsync(lastUserMessage, HasAcceptedConsent,
                        BuildRedacContext(), cancellationSource.Token)
                    : _iaService.ExecuteUsageHelpStreamAsync(lastUserMessage, HasAcceptedConsent,
                        _userContext, cancellationSource.Token);

                await StreamBotResponseAsync(stream, responseVersion, cancellationSource);
            }
            catch (OperationCanceledException) when (cancellationSource.IsCancellationRequested)
            {
                // Interrompu volontairement.
            }
            catch (Exception)
            {
                if (IsActiveResponse(responseVersion, cancellationSource))
                {
                    StopBotTyping(BuildUnreachableBackendMessage());
                }
            }
            finally
            {
                CompleteResponseScope(responseVersion, cancellationSource);
            }
        }

        /// <summary>
        /// Clears both buffers and appends an empty placeholder marked as typing; streaming fills
        /// this same object.
        /// </summary>
        private void StartBotTyping()
        {
            _currentTypingMarkdown = string.Empty;
            _currentFullResponseMarkdown = string.Empty;
            _typingMessage = new MessageModel
            {
                IsUser = false,
                IsTyping = true,
                IsExpanded = true,
                Text = string.Empty,
            };

            Messages.Add(_typingMessage);
        }

        /// <summary>
        /// The same text serves as display text, raw markdown and rendered document.
        /// </summary>
        private static MessageModel CreateUserMessage(string message)
        {
            return new MessageModel
            {
                Text = message,
                RawMarkdownText = message,
                IsUser = true,
                IsTyping = false,
                Document = TalbeVia.Helpers.MarkdownRichTextConverter.ToFlowDocument(message),
            };
        }

        /// <summary>
        /// Message affiché quand NorroRio est injoignable : il rappelle l'adresse du service
        /// et oriente l'utilisateur vers les vérifications à faire.
        /// </summary>
        private string BuildUnreachableBackendMessage()
        {
            // The message includes the service URL exposed by HttpIAService so the user can check
            // connectivity to it.
            return "**Impossible de joindre NorroRio.**\n\n"
                   + "La demande n'a pas pu être envoyée au service, joignable à l'adresse :\n\n"
                   + $"`{_iaService.BackendUrl}`\n\n"
                   + "Vérifiez votre connexion internet, votre pare-feu et votre antivirus, puis réessayez.";
        }

        /// <summary>
        /// Turns the placeholder into a finished message with the given text and releases it;
        /// nothing happens if no placeholder exists.
        /// </summary>
        private void StopBotTyping(string botResponse)
        {
            if (_typingMessage == null)
                return;

            _typingMessage.IsTyping = false;
            _typingMessage.Text = botResponse;
            _typingMessage.RawMarkdownText = botResponse;
            _typingMessage.Document = TalbeVia.Helpers.MarkdownRichTextConverter.ToFlowDocument(botResponse);
            _currentTypingMarkdown = string.Empty;
            _currentFullResponseMarkdown = string.Empty;
            _typingMessage = null;
        }

        // --- REPORT LOGIC ---
        private void ShowReportPopup(MessageModel? message)
        {
            // Keeps the message to report and opens the popup with an empty comment.
            if (message == null) return;

            _messageToReport = message;
            ReportComment = string.Empty;
            IsReportPopupVisible = true;
        }

        /// <summary>
        /// Closes the popup and forgets the message without sending anything.
        /// </summary>
        private void CancelReport()
        {
            IsReportPopupVisible = false;
            _messageToReport = null;
            ReportComment = string.Empty;
        }

        private async Task ConfirmReportAsync()
        {
            if (_messageToReport == null) return;

            try
            {                
                // A blank comment is sent as null, otherwise it is trimmed.
                var comment = string.IsNullOrWhiteSpace(ReportComment) ? null : ReportComment.Trim();
                await _iaService.ExecuteReportAsync(_messageToReport.SessionGuid, _messageToReport.AssistantMessageGuid, comment);

                // The popup closes only after the report call succeeds; on failure it stays open
                // with the comment.
                IsReportPopupVisible = false;
                _messageToReport = null;
                ReportComment = string.Empty;
            }
            catch
            {
            }
        }

        /// <summary>
        /// Authenticates with the current licence only when the service holds no token yet.
        /// </summary>
        private async Task EnsureAuthenticatedAsync(CancellationToken cancellationToken = default)
        {
            if (!string.IsNullOrEmpty(_iaService.GetJwtToken()))
                return;

            await _iaService.AuthenticateAsync(_licence, cancellationToken);
        }

        /// <summary>
        /// Keeps the longest text received: the full buffer, then the typing buffer. If both are
        /// blank, the placeholder is removed so no empty bubble remains.
        /// </summary>
        private void FinalizeInterruptedResponse()
        {
            if (_typingMessage == null)
            {
                _currentTypingMarkdown = string.Empty;
                _currentFullResponseMarkdown = string.Empty;
                return;
            }

            if (!string.IsNullOrWhiteSpace(_currentFullResponseMarkdown))
            {
                CommitTypingMessage(_currentFullResponseMarkdown);
            }
            else if (string.IsNullOrWhiteSpace(_currentTypingMarkdown))
            {
                Messages.Remove(_typingMessage);
            }
            else
            {
                CommitTypingMessage(_currentTypingMarkdown);
            }

            _typingMessage = null;
            _currentTypingMarkdown = string.Empty;
            _currentFullResponseMarkdown = string.Empty;
        }

        /// <summary>
        /// Consumes "meta", "delta", "done" and "error" events into the placeholder; other types
        /// are ignored. "done" commits and returns, "error" throws to the caller's catch, and a
        /// stream that ends without "done" commits whatever arrived.
        /// </summary>
        private async Task StreamBotResponseAsync(IAsyncEnumerable<StreamChatEvent> stream, int responseVersion,
            CancellationTokenSource cancellationSource)
        {
            // Nothing is consumed if the reply was interrupted before streaming began.
            if (_typingMessage == null || !IsActiveResponse(responseVersion, cancellationSource))
                return;

            var builder = new StringBuilder();
            long lastRenderTicks = 0;

            await foreach (var streamEvent in stream.WithCancellation(cancellationSource.Token))
            {
                // Checked on every event, so an interrupt stops writing at the next event, even
                // when the stream does not react to cancellation.
                if (!IsActiveResponse(responseVersion, cancellationSource) || _typingMessage == null)
                    return;

                switch (streamEvent.Type)
                {
                    case "meta":
                        // Ids missing from the event become Guid.Empty.
                        _typingMessage.SessionGuid = streamEvent.SessionGuid ?? Guid.Empty;
                        _typingMessage.HasDoc = streamEvent.ResponseWithDocuments ?? false;

                        // Mémorise la discussion d'aide (hors rédac) pour la ré-ouvrir depuis la
                        // barre de gauche ; sans session, rien.
                        if (!IsHelpRedacMode && streamEvent.SessionGuid is { } metaSessionGuid
                                                && metaSessionGuid != Guid.Empty)
                        {
                            _lastHelpSessionGuid = metaSessionGuid;
                        }
                        break;
                    case "delta":
                        if (string.IsNullOrEmpty(streamEvent.Content)) break;

                        // The first non-empty delta clears the typing indicator; the buffer always
                        // holds the whole text received so far.
                        _typingMessage.IsTyping = false;
                        builder.Append(streamEvent.Content);
                        _currentFullResponseMarkdown = builder.ToString();
                        _currentTypingMarkdown = _currentFullResponseMarkdown;

                        var now = Environment.TickCount64;
                        // The first delta always renders, because lastRenderTicks starts at 0;
                        // after that the throttle applies unless instant response is on.
                        if (_instantResponse || now - lastRenderTicks >= StreamRenderThrottleMs)
                        {
                            UpdateTypingDocument(_currentFullResponseMarkdown);
                            lastRenderTicks = now;
                        }

                        break;
                    case "done":
                        _typingMessage.UserMessageGuid = streamEvent.MessageGuid ?? Guid.Empty;
                        _typingMessage.AssistantMessageGuid = streamEvent.AssistantMessageGuid ?? Guid.Empty;

                        // Sources are appended after a blank line and become part of the committed
                        // markdown.
                        if (!string.IsNullOrWhiteSpace(streamEvent.Sources))
                        {
                            builder.Append("\n\n")
                                .Append(streamEvent.Sources);
                        }

                        var finalMarkdown = builder.ToString();
                        _currentFullResponseMarkdown = finalMarkdown;

                        CommitTypingMessage(finalMarkdown);
                        _typingMessage = null;
                        _currentTypingMarkdown = string.Empty;
                        _currentFullResponseMarkdown = string.Empty;
                        return;
                    case "error":
                        // The caller's catch shows the unreachable-service message, not this text.
                        throw new Exception(streamEvent.Message ?? "Une erreur est survenue");
                }
            }

            if (_typingMessage != null)
            {
                // Reached when the stream ends without "done"; the text is committed even when it
                // is empty.
                CommitTypingMessage(builder.ToString());
                _typingMessage = null;
            }

            _currentTypingMarkdown = string.Empty;
            _currentFullResponseMarkdown = string.Empty;
        }

        /// <summary>
        /// The converter splits the text in two: the stable part is rendered as markdown, and the
        /// remainder is appended as a plain-text paragraph with an 8-unit bottom margin.
        /// </summary>
        private void UpdateTypingDocument(string currentMarkdown)
        {
            if (_typingMessage == null) return;

            var stablePart = TalbeVia.Helpers.MarkdownRichTextConverter.GetStablePart(currentMarkdown);
            var unstablePart = TalbeVia.Helpers.MarkdownRichTextConverter.GetUnstablePart(currentMarkdown);
            var document = TalbeVia.Helpers.MarkdownRichTextConverter.ToFlowDocument(stablePart);

            if (!string.IsNullOrWhiteSpace(unstablePart))
            {
                var paragraph = new Paragraph { Margin = new Thickness(0, 0, 0, 8) };
                paragraph.Inlines.Add(new Run(TalbeVia.Helpers.MarkdownRichTextConverter.ToPlainText(unstablePart)));
                document.Blocks.Add(paragraph);
            }

            _typingMessage.Document = document;
        }

        /// <summary>
        /// Callers clear _typingMessage themselves after committing.
        /// </summary>
        private void CommitTypingMessage(string markdown)
        {
            if (_typingMessage == null) return;

            _typingMessage.IsTyping = false;
            _typingMessage.Text = markdown;
            _typingMessage.RawMarkdownText = markdown;
            _typingMessage.Document = TalbeVia.Helpers.MarkdownRichTextConverter.ToFlowDocument(markdown);
        }

        // --- INFO LOGIC ---
        private void DisplayInfos()
        {
            // The setter of IsVisibleInfo also hides history and may cancel a pending consent
            // confirmation.
            IsVisibleInfo = !IsVisibleInfo;
        }

        /// <summary>
        /// Loads Infos.xaml from the base directory; any failure shows a document holding the error
        /// message instead.
        /// </summary>
        private void LoadInfoFile()
        {
            try
            {
                var xamlFilePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Infos.xaml");
                using var stream = File.OpenRead(xamlFilePath);
                InfoDocument = (FlowDocument)XamlReader.Load(stream);
            }
            catch (Exception ex)
            {
                var errorDoc = new FlowDocument();
                errorDoc.Blocks.Add(new Paragraph(new Run($"Erreur de chargement : {ex.Message}")));
                InfoDocument = errorDoc;
            }
        }

        

        // --- CONSENT POPUP LOGIC ---

        private void ExecuteConfirm(object? parameter)
        {
            // Accepts the pending consent change: it saves the current value and resets the
            // conversation.
            IsConfirmationVisible = false;
            
            // 1. On vide la sauvegarde (l'action est validée définitivement)
            _previousConsentBeforeConfirm = null; 
            
            // 2. On déclenche l'application du consentement. 
            ApplyFinalConsent(_hasAcceptedConsent);
        }

        private void ExecuteCancel(object? parameter)
        {
            // Rejects the pending change, restores the captured value and notifies the checkbox
            // while _isReverting is set.
            IsConfirmationVisible = false;
            
            // 1. On restaure discrètement l'état UI
            // C'est ici que ça devient bombproof : on évite le rappel
            // récursif de l'event HasAcceptedConsent via le flag _isReverting.
            if (_previousConsentBeforeConfirm is { } previous)
            {
                _isReverting = true;
                try
                {
                    _hasAcceptedConsent = previous; // On met à jour le champ interne immédiatement
                    OnPropertyChanged(nameof(HasAcceptedConsent)); // On notifie XAML de raffraîchir l'UI (ce qui va décocher/cocher la case)
                }
                finally
                {
                    _isReverting = false;
                }
            }
            
            _previousConsentBeforeConfirm = null;
        }

        /// <summary>
        /// Every final consent change resets the conversation, or restarts the rewrite welcome if a
        /// source text exists.
        /// </summary>
        private void ApplyFinalConsent(bool value)
        {
            SaveConsent(value);
            ClearMessages();
        }

        /// <summary>
        /// Writes the choice with the local time to consent.json; the popup hides only after a
        /// successful write, and errors are ignored.
        /// </summary>
        public void SaveConsent(bool accepted)
        {
            try
            {
                Directory.CreateDirectory(GetConsentFolderPath());
                var consent = new { HasAccepted = accepted, Date = DateTime.Now };
                File.WriteAllText(GetConsentFilePath(), JsonSerializer.Serialize(consent));
                IsVisibleConsentPopup = false;
            }
            catch
            {
                //ignored
            }
        }

        /// <summary>
        /// No file means no consent and the popup shown. A saved acceptance hides the popup; a
        /// refusal shows it again after the reminder delay; an unreadable file shows it. Each value
        /// goes through the HasAcceptedConsent setter, so a change before any message is saved back
        /// and the chat reset.
        /// </summary>
        public void CheckConsentLogic()
        {
            var filePath = GetConsentFilePath();
            if (!File.Exists(filePath))
            {
                HasAcceptedConsent = false;
                IsVisibleConsentPopup = true;
                return;
            }

            try
            {
                using var jsonDoc = JsonDocument.Parse(File.ReadAllText(filePath));
                var accepted = jsonDoc.RootElement.GetProperty("HasAccepted").GetBoolean();

                HasAcceptedConsent = accepted;
                if (accepted)
                {
                    IsVisibleConsentPopup = false;
                }
                else
                {
                    var dateRefus = jsonDoc.RootElement.GetProperty("Date").GetDateTime();
                    IsVisibleConsentPopup = (DateTime.Now - dateRefus).TotalDays >= ConsentReminderDelayDays;
                }
            }
            catch
            {
                IsVisibleConsentPopup = true;
                HasAcceptedConsent = false;
            }
        }

        /// <summary>
        /// Folder under the user's local application data.
        /// </summary>
        private static string GetConsentFolderPath()
        {
            return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "NorroRio");
        }

        /// <summary>
        /// Consent file inside that folder; SaveConsent creates the folder when needed.
        /// </summary>
        private static string GetConsentFilePath()
        {
            return Path.Combine(GetConsentFolderPath(), "consent.json");
        }
    }
}
