/*
 * Wraps a WPF RichTextBox as a plain-text comment field with delayed spell checking and a
 * collapsible assistant bar. Typing goes through Rtb_TextChanged and assignments through the Text
 * setter, and both restart a one-shot timer. Its tick runs CheckSpelling, which reformats the
 * whole document under the _formatting flag so its own edits are not taken for typing. The context
 * menu is rebuilt on every opening from the word under the pointer. The bar's visibility combines
 * configuration (_barAvailable), IsEnabled, manual toggles and an automatic height test, and its
 * buttons send the text or a help request through EnvoyerVersLiciA.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Threading;
using Torlavo.SpellCheck;

namespace Torlavo.Controles.IA
{
    /// <summary>
    /// Champ de commentaire : un RichTextBox avec vérification orthographique (soulignement
    /// rouge des mots inconnus, suggestions, Ignorer et Ajouter en menu contextuel) et une
    /// barre LiciA optionnelle (rédaction assistée, aide). Le texte est exposé en texte brut.
    /// </summary>
    public partial class LiciaCommentField : UserControl
    {
        /// <summary>
        /// Debounce delay: each edit restarts the timer, so checking runs only once typing has
        /// paused for this long.
        /// </summary>
        const int SpellDebounceMs = 500;
        /// <summary>
        /// Minimum number of text lines that must stay visible beside the bar for
        /// EvaluerAffichageBandeau to keep it shown.
        /// </summary>
        const int LignesMinimumPourBandeau = 3;

        /// <summary>
        /// Set while the Text setter replaces the document, so Rtb_TextChanged does not raise
        /// TextChanged; the setter raises it itself, and only when the text really changed.
        /// </summary>
        bool _suppress;
        /// <summary>
        /// Set while spell formatting is applied; property changes also raise Rtb.TextChanged, and
        /// without this flag every check would re-arm the timer and report a change to the host,
        /// looping without end.
        /// </summary>
        bool _formatting;
        bool _spellCheckProhibited;
        readonly DispatcherTimer _spellTimer;
        /// <summary>
        /// Every check and every clear resets the whole document to this colour, so no other
        /// foreground applied to the text survives a spell pass.
        /// </summary>
        readonly Brush _defaultForeground = new SolidColorBrush(Color.FromRgb(44, 57, 70));

        public event EventHandler TextChanged;
        public event EventHandler FieldLostFocus;

        public string Zone { get; set; } = "Commentaires";

        public LiciaCommentField()
        {
            InitializeComponent();
            _spellTimer = new DispatcherTimer(DispatcherPriority.Background)
            {
                Interval = TimeSpan.FromMilliseconds(SpellDebounceMs)
            };
            // Stopping on the first tick makes the timer one-shot: one check per pause, until the
            // next edit re-arms it.
            _spellTimer.Tick += (s, e) => { _spellTimer.Stop(); CheckSpelling(); };
            Rtb.TextChanged += Rtb_TextChanged;
            Rtb.GotKeyboardFocus += (s, e) => UpdateCueVisibility();
            // Focus changes show or hide the cue; losing focus is also relayed, and
            // LiciaCommentFieldHost turns it into its own LostFocus.
            Rtb.LostKeyboardFocus += (s, e) => { UpdateCueVisibility(); FieldLostFocus?.Invoke(this, EventArgs.Empty); };
            Rtb.ContextMenuOpening += Rtb_ContextMenuOpening;
            // Rtb_ContextMenuOpening clears and refills this menu on every opening.
            Rtb.ContextMenu = new ContextMenu();
            var config = (Torlavo.Fonction_Communes.C_Configuration_Var)Torlavo.Fonction_Communes.Mdp_Environnement_Logiciel.Ref_Config;
            // The bar works only when the assistant is not switched off and demo mode is off; each
            // row then also depends on its own flag.
            bool liciaFonctionne = !config.Ai_NotUseLiciA && !config.Mode_DEMO;
            // Chaque bouton LiciA reste retirable par la configuration.
            bool redactionVisible = liciaFonctionne && !config.Ai_NotUseRichTextIA;
            bool aideVisible = liciaFonctionne && config.Ai_UseAideUtilisation;
            RedactionRow.Visibility = redactionVisible ? Visibility.Visible : Visibility.Collapsed;
            AideRow.Visibility = aideVisible ? Visibility.Visible : Visibility.Collapsed;
            // When both rows are hidden, _barAvailable is false, which keeps the bar and both
            // show/hide buttons collapsed whatever toggles follow.
            _barAvailable = redactionVisible || aideVisible;
            // Disabling the control hides the bar; re-enabling restores it and re-runs the height
            // test.
            IsEnabledChanged += (s, e) => { UpdateBarUi(); EvaluerAffichageBandeau(); };
            SizeChanged += (s, e) => EvaluerAffichageBandeau();
            // Runs before the first layout; EvaluerAffichageBandeau returns early until heights
            // are known, and SizeChanged runs it again once they are.
            UpdateBarUi();
            UpdateCueVisibility();
        }

        /// <summary>Texte brut du champ. Les retours à la ligne de fin (issus du document)
        /// sont retirés : un champ de commentaire renvoie le texte tel que saisi.</summary>
        public string Text
        {
            get
            {
                // The range text ends with the paragraph's own line break, which TrimEnd strips,
                // so a field holding "ab" reads back "ab". Trailing line breaks typed by the user
                // are removed as well.
                var range = new TextRange(Rtb.Document.ContentStart, Rtb.Document.ContentEnd);
                return (range.Text ?? string.Empty).TrimEnd('\r', '\n');
            }
            set
            {
                var old = Text;
                _suppress = true;
                try
                {
                    var doc = new FlowDocument();
                    var para = new Paragraph();
                    // Builds one paragraph with a LineBreak between lines: "a\r\nb" becomes Run
                    // "a", LineBreak, Run "b". A null value gives a single empty Run.
                    var lignes = (value ?? string.Empty).Replace("\r\n", "\n").Split('\n');
                    for (int i = 0; i < lignes.Length; i++)
                    {
                        if (i > 0) para.Inlines.Add(new LineBreak());
                        para.Inlines.Add(new Run(lignes[i]));
                    }
                    doc.Blocks.Add(para);
                    // Replacing the document drops all formatting, underlines included; the timer
                    // restarted below re-checks the new text.
                    Rtb.Document = doc;
                }
                finally { _suppress = false; }
                UpdateCueVisibility();
                RestartSpellTimer();
                // Fires at most once, and only when the text differs ordinally, so assigning the
                // current value raises nothing.
                if (!System.StringComparer.Ordinal.Equals(old, Text))
                    TextChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public string Cue { get => CueText.Text; set { CueText.Text = value ?? string.Empty; UpdateCueVisibility(); } }
        public bool HasCue => !string.IsNullOrWhiteSpace(CueText.Text);

        /// <summary>Suspend la vérification orthographique : efface le soulignement courant et
        /// n'arme plus aucun minuteur.</summary>
        public bool IsSpellCheckProhibited
        {
            get => _spellCheckProhibited;
            set
            {
                _spellCheckProhibited = value;
                // Turning the prohibition back off only arms the timer, so underlines reappear
                // after the delay.
                if (value) { _spellTimer.Stop(); ClearSpellFormatting(); }
                else RestartSpellTimer();
            }
        }

        /// <summary>Attribue le focus au RichTextBox interne ; appelé par l'hôte quand le
        /// contrôle WinForms environnant reçoit le focus.</summary>
        public void FocusField() => Rtb.Focus();

        /// <summary>
        /// A null brush is ignored and the current one is kept.
        /// </summary>
        public void SetCueBrush(Brush brush) { if (brush != null) CueText.Foreground = brush; }
        public void SetBackgroundBrush(Brush brush) { if (brush != null) RootBorder.Background = brush; }

        /// <summary>Applique la police du contrôle hôte au champ et au filigrane.</summary>
        public void AppliquerPoliceHote(FontFamily famille, double taillePx, FontStyle style, FontWeight graisse)
        {
            // A null family or a size of zero or less leaves every font unchanged.
            if (famille == null || taillePx <= 0) return;
            Rtb.FontFamily = famille; Rtb.FontSize = taillePx; Rtb.FontStyle = style; Rtb.FontWeight = graisse;
            CueText.FontFamily = famille; CueText.FontSize = taillePx; CueText.FontStyle = style;
            // Line height depends on the font, so the bar's height test is run again.
            EvaluerAffichageBandeau();
        }

        public void SetScrollVisibility(bool horizontal, bool vertical)
        {
            // True gives Auto, so a scroll bar appears only when the content overflows.
            Rtb.HorizontalScrollBarVisibility = horizontal ? ScrollBarVisibility.Auto : ScrollBarVisibility.Disabled;
            Rtb.VerticalScrollBarVisibility = vertical ? ScrollBarVisibility.Auto : ScrollBarVisibility.Disabled;
        }

        /// <summary>Relance la vérification après le délai de temporisation (correction manuelle de l'hôte).</summary>
        public void RunSpellCheck() => RestartSpellTimer();

        void ClearSpellFormatting()
        {
            // Runs under _formatting so its property changes are not taken for an edit; a failure
            // is swallowed and the flag is still reset.
            _formatting = true;
            try
            {
                var range = new TextRange(Rtb.Document.ContentStart, Rtb.Document.ContentEnd);
                range.ApplyPropertyValue(TextElement.ForegroundProperty, _defaultForeground);
                range.ApplyPropertyValue(Inline.TextDecorationsProperty, null);
            }
            catch { }
            finally { _formatting = false; }
        }

        void Rtb_TextChanged(object sender, TextChangedEventArgs e)
        {
            if (_formatting) return; // ne pas retraiter les changements provoqués par le formatage
            UpdateCueVisibility();
            // The cue and the timer follow every edit, but the host is told only of edits that the
            // Text setter did not make.
            if (!_suppress) TextChanged?.Invoke(this, EventArgs.Empty);
            RestartSpellTimer();
        }

        void RestartSpellTimer()
        {
            // No timer is armed while checking is prohibited, so no check can start.
            if (_spellCheckProhibited) return;
            // Stop then Start restarts the full interval: keystrokes at 0, 300 and 600 ms give a
            // single check at 1100 ms.
            _spellTimer.Stop();
            _spellTimer.Start();
        }

        void CheckSpelling()
        {
            // A check already running, or a prohibition set since the timer was armed, makes this
            // call do nothing.
            if (_formatting || _spellCheckProhibited) return;
            _formatting = true;
            try
            {
                var doc = Rtb.Document;
                // Remettre le texte à la couleur de défaut (effacer les soulignements périmés)
                var all = new TextRange(doc.ContentStart, doc.ContentEnd);
                all.ApplyPropertyValue(TextElement.ForegroundProperty, _defaultForeground);
                all.ApplyPropertyValue(Inline.TextDecorationsProperty, null);

                // Word ranges are collected during the scan and formatted afterwards, so the scan
                // never walks a document that is being split.
                var fautes = new List<TextRange>();
                var pointer = doc.ContentStart;
                // Walks every symbol of the document; text runs are split into words by
                // RegexList.SplitWords, and anything else (element edges, line breaks) is stepped
                // over.
                while (pointer != null && pointer.CompareTo(doc.ContentEnd) < 0)
                {
                    if (pointer.GetPointerContext(LogicalDirection.Forward) == TextPointerContext.Text)
                    {
                        string text = pointer.GetTextInRun(LogicalDirection.Forward);
                        if (!string.IsNullOrEmpty(text))
                        {
                            foreach (Match match in Regex.Matches(text, RegexList.SplitWords, RegexOptions.IgnoreCase))
                            {
                                bool valid;
                                // A checker that throws counts the word as valid, so a failure
                                // never underlines anything.
                                try { valid = SpellCheckerManager.Instance.IsValid(match.Value); }
                                catch { valid = true; }
                                if (!valid)
                                {
                                    // Match offsets count characters inside the current run, so
                                    // they map directly onto positions taken from pointer.
                                    var start = pointer.GetPositionAtOffset(match.Index, LogicalDirection.Forward);
                                    var end = pointer.GetPositionAtOffset(match.Index + match.Length, LogicalDirection.Forward);
                                    if (start != null && end != null)
                                        fautes.Add(new TextRange(start, end));
                                }
                            }
                            // Jumps past the whole run just scanned; if no position lies at that
                            // offset, it moves to the next context so the loop still advances.
                            pointer = pointer.GetPositionAtOffset(text.Length, LogicalDirection.Forward)
                                      ?? pointer.GetNextContextPosition(LogicalDirection.Forward);
                        }
                        else
                        {
                            pointer = pointer.GetNextContextPosition(LogicalDirection.Forward);
                        }
                    }
                    else
                    {
                        pointer = pointer.GetNextContextPosition(LogicalDirection.Forward);
                    }
                }
                // Last word first, so splitting a run never moves the ranges still to format.
                for (int i = fautes.Count - 1; i >= 0; i--)
                {
                    // The red colour and underline stay until the next check resets the whole
                    // document.
                    fautes[i].ApplyPropertyValue(TextElement.ForegroundProperty, Brushes.Red);
                    fautes[i].ApplyPropertyValue(Inline.TextDecorationsProperty, TextDecorations.Underline);
                }
            }
            catch { }
            finally { _formatting = false; }
        }

        void Rtb_ContextMenuOpening(object sender, ContextMenuEventArgs e)
        {
            // The menu is rebuilt from scratch so its spelling entries match the word under the
            // pointer at this opening.
            var menu = Rtb.ContextMenu ?? new ContextMenu();
            menu.Items.Clear();

            // Mot sous le pointeur (ou sous le curseur clavier)
            TextPointer pos = null;
            // With snapToText true the nearest text position is returned; a failure falls back to
            // the caret.
            try { pos = Rtb.GetPositionFromPoint(Mouse.GetPosition(Rtb), true); } catch { pos = null; }
            var wordRange = GetWordRangeAt(pos ?? Rtb.CaretPosition);
            string word = wordRange != null ? (wordRange.Text ?? string.Empty).Trim() : string.Empty;
            bool misspelled;
            // An empty word or a throwing checker leaves the Orthographe entry disabled and
            // without sub-items.
            try { misspelled = word.Length > 0 && !SpellCheckerManager.Instance.IsValid(word); }
            catch { misspelled = false; }

            var orthographe = new MenuItem { Header = "_Orthographe", IsEnabled = misspelled };
            if (misspelled)
            {
                // At most ten suggestions are offered.
                var suggestions = SpellCheckerManager.Instance.Suggestions(word).Take(10).ToList();
                if (suggestions.Count == 0)
                {
                    orthographe.Items.Add(new MenuItem { Header = "(Aucune suggestion)", IsEnabled = false });
                }
                else
                {
                    foreach (var s in suggestions)
                    {
                        // Holds this item's own suggestion for its click handler.
                        string capture = s;
                        var item = new MenuItem { Header = s, FontWeight = FontWeights.Bold };
                        item.Click += (a, b) =>
                        {
                            // Replaces the word range with the suggestion; the explicit restart
                            // re-checks after the delay.
                            wordRange.Text = capture;
                            RestartSpellTimer();
                        };
                        orthographe.Items.Add(item);
                    }
                }
                orthographe.Items.Add(new Separator());
                var ignorer = new MenuItem { Header = "Ignorer « " + word + " »" };
                // Ignore and Add change the checker's lists; the restart refreshes the underlines
                // after the delay.
                ignorer.Click += (a, b) => { SpellCheckerManager.Instance.Ignore(word); RestartSpellTimer(); };
                orthographe.Items.Add(ignorer);
                var ajouter = new MenuItem { Header = "Ajouter « " + word + " » au dictionnaire" };
                ajouter.Click += (a, b) => { SpellCheckerManager.Instance.Add(word); RestartSpellTimer(); };
                orthographe.Items.Add(ajouter);
            }
            menu.Items.Add(orthographe);
            menu.Items.Add(new Separator());

            // Actions d'édition standard, ciblées sur l'éditeur.
            menu.Items.Add(new MenuItem { Header = "_Couper", Command = ApplicationCommands.Cut, CommandTarget = Rtb });
            menu.Items.Add(new MenuItem { Header = "Co_pier", Command = ApplicationCommands.Copy, CommandTarget = Rtb });
            menu.Items.Add(new MenuItem { Header = "Coll_er", Command = ApplicationCommands.Paste, CommandTarget = Rtb });
            // The enabled state is computed once, when the menu opens; the handler checks the
            // selection again before deleting.
            var supprimer = new MenuItem { Header = "S_upprimer", IsEnabled = !Rtb.Selection.IsEmpty };
            supprimer.Click += (a, b) => { if (!Rtb.Selection.IsEmpty) Rtb.Selection.Text = string.Empty; };
            menu.Items.Add(supprimer);
            menu.Items.Add(new Separator());
            menu.Items.Add(new MenuItem { Header = "Tout _sélectionner", Command = ApplicationCommands.SelectAll, CommandTarget = Rtb });

            Rtb.ContextMenu = menu;
        }

        /// <summary>Retourne l'intervalle du mot entourant la position du curseur.</summary>
        static TextRange GetWordRangeAt(TextPointer position)
        {
            if (position == null) return null;
            // Text before the position in the same run is scanned backwards over word characters:
            // a caret in "bon|jour" gives "bon", start 0, offset -3.
            string forward = position.GetTextInRun(LogicalDirection.Backward) ?? string.Empty;
            int start = forward.Length;
            while (start > 0 && IsWordChar(forward[start - 1])) start--;
            var wordStart = position.GetPositionAtOffset(-(forward.Length - start), LogicalDirection.Backward) ?? position;

            // Text after the position is scanned forwards: "jour" gives end 4, so the range covers
            // "bonjour". Both scans stop at the run's edge, so a word split across runs is taken
            // only in part.
            string backward = position.GetTextInRun(LogicalDirection.Forward) ?? string.Empty;
            int end = 0;
            while (end < backward.Length && IsWordChar(backward[end])) end++;
            var wordEnd = position.GetPositionAtOffset(end, LogicalDirection.Forward) ?? position;
            return new TextRange(wordStart, wordEnd);
        }

        /// <summary>
        /// Apostrophes and hyphens count as word characters, so "aujourd'hui" and "peut-être" are
        /// taken whole.
        /// </summary>
        static bool IsWordChar(char c) => char.IsLetterOrDigit(c) || c == '\'' || c == '-';

        void UpdateCueVisibility()
        {
            // The cue shows only over an empty, unfocused field whose cue text is not empty.
            bool show = string.IsNullOrEmpty(Text) && !Rtb.IsKeyboardFocusWithin && !string.IsNullOrEmpty(CueText.Text);
            CueText.Visibility = show ? Visibility.Visible : Visibility.Collapsed;
        }

        // --- Barre LiciA ---

        void MainButton_Click(object sender, RoutedEventArgs e)
        {
            LiciaPopup.IsOpen = !LiciaPopup.IsOpen;
        }

        // --- Bandeau : affichage, masquage et affaissement automatique ---
        double _hauteurBandeau;            // hauteur mémorisée du bandeau
        bool _barAvailable;                // au moins un bouton LiciA retenu par la config
        bool _barVisible = true;           // état effectif du bandeau
        bool _barBasculeManuelle;          // false : affaissement automatique ; true : décision de l'opérateur

        /// <summary>Affiche ou masque le bandeau ; une bascule manuelle désactive
        /// l'affaissement automatique.</summary>
        public bool LiciaBarVisible
        {
            get => _barVisible;
            // Any assignment, even of the current value, switches to manual mode; nothing in this
            // class returns to automatic mode.
            set { _barBasculeManuelle = true; SetBarVisible(value); }
        }

        void HideBarButton_Click(object sender, RoutedEventArgs e)
        {
            _barBasculeManuelle = true;
            SetBarVisible(false);
        }

        void ShowBarButton_Click(object sender, RoutedEventArgs e)
        {
            _barBasculeManuelle = true;
            SetBarVisible(true);
        }


        /// <summary>Le bandeau reste affiché tant qu'il laisse au moins
        /// LignesMinimumPourBandeau lignes de texte ; sinon il s'efface au profit du
        /// texte. Tout redimensionnement rejoue ce calcul.</summary>
        void EvaluerAffichageBandeau()
        {
            // Only automatic mode, on an enabled control with an available bar, re-evaluates.
            if (!_barAvailable || _barBasculeManuelle || !this.IsEnabled) return;
            // La hauteur du bandeau est mémorisée dès qu'elle est connue.
            if (FooterBar.Visibility == Visibility.Visible && FooterBar.ActualHeight > 0)
                _hauteurBandeau = FooterBar.ActualHeight;
            // Once collapsed, the bar measures 0, so the remembered height is what lets a later
            // enlargement bring it back; until both heights are known the first layout is still
            // pending.
            if (_hauteurBandeau <= 0 || this.ActualHeight <= 0) return; // premier tracé à venir
            // Line height in device-independent pixels, e.g. LineSpacing 1.2 × FontSize 16 = 19.2.
            double hauteurLigne = Rtb.FontFamily.LineSpacing * Rtb.FontSize;
            if (hauteurLigne <= 0) return;
            double horsTexte = RootBorder.BorderThickness.Top + RootBorder.BorderThickness.Bottom
                             + Rtb.Padding.Top + Rtb.Padding.Bottom;

            // Worked case: a control 100 high, borders 1+1 and padding 2+2 (6) and a bar of 30
            // leave 64 ≥ 3 × 19.2 = 57.6, so the bar shows; at 85 only 49 remains and the bar
            // collapses.
            bool assezDePlace = (this.ActualHeight - horsTexte - _hauteurBandeau)
                                >= LignesMinimumPourBandeau * hauteurLigne;
            // Only an actual change of state touches the UI.
            if (assezDePlace != _barVisible)
                SetBarVisible(assezDePlace);
        }

        /// <summary>Applique l'état du bandeau.</summary>
        void SetBarVisible(bool visible)
        {
            _barVisible = visible;
            UpdateBarUi();
        }

        void UpdateBarUi()
        {
            // An unavailable bar or a disabled control collapses the bar and both toggle buttons,
            // so the operator cannot bring the bar back, and it closes the popup.
            if (!_barAvailable || !this.IsEnabled)
            {
                FooterBar.Visibility = Visibility.Collapsed;
                HideBarButton.Visibility = Visibility.Collapsed;
                ShowBarButton.Visibility = Visibility.Collapsed;
                if (LiciaPopup != null) LiciaPopup.IsOpen = false;
                return;
            }
            // Otherwise exactly one of the Hide and Show buttons is visible, following
            // _barVisible; hiding the bar also closes the popup.
            FooterBar.Visibility = _barVisible ? Visibility.Visible : Visibility.Collapsed;
            HideBarButton.Visibility = _barVisible ? Visibility.Visible : Visibility.Collapsed;
            ShowBarButton.Visibility = _barVisible ? Visibility.Collapsed : Visibility.Visible;
            if (!_barVisible && LiciaPopup != null) LiciaPopup.IsOpen = false;
        }

        async void RedactionButton_Click(object sender, RoutedEventArgs e)
        {
            LiciaPopup.IsOpen = false;
            string texte = Text;
            // Empty or whitespace-only text sends nothing.
            if (string.IsNullOrWhiteSpace(texte)) return;
            // With Zone "Commentaires" and text "ok" the payload is
            // "[REDAC]zone:Commentaires|texte:ok[REDAC]"; a null Zone gives "zone:|".
            string payload = "[REDAC]zone:" + (Zone ?? string.Empty) + "|texte:" + texte + "[REDAC]";
            await EnvoyerVersLiciA(payload, 1L);
        }

        async void AideButton_Click(object sender, RoutedEventArgs e)
        {
            LiciaPopup.IsOpen = false;
            await EnvoyerVersLiciA("[AIDE]", 2L);
        }

        /// <summary>Envoi commun : lance LiciA puis transmet la commande, avec les options
        /// lues dans la configuration ; le bouton principal est grisé le temps de l'envoi.</summary>
        async System.Threading.Tasks.Task EnvoyerVersLiciA(string payload, long commande)
        {
            var config = (Torlavo.Fonction_Communes.C_Configuration_Var)Torlavo.Fonction_Communes.Mdp_Environnement_Logiciel.Ref_Config;
            // A null program directory makes this a relative path.
            string talbeviaExe = System.IO.Path.Combine(
                Torlavo.Fonction_Communes.Mdp_Environnement_Logiciel.Ref_Variables_programme
                    .Repertoire_Programme_Diag ?? string.Empty,
                "TalbeVia", "LiciA.exe");
            // MainButton stays disabled while the send is awaited, so the popup cannot be reopened
            // for a second send; finally re-enables it even if the send throws.
            MainButton.IsEnabled = false;
            try
            {
                await Torlavo.Fonction_Communes.CS.LiciA.LiciaSender.LancerEtEnvoyer(
                    talbeviaExe, payload, commande,
                    config.Ai_NotDisplayLiciA, config.Ai_InstantResponse, config.Ai_NotAutoSendVoice,
                    config.Ai_ContextePerso, config.Num_Licence_Logiciel, 20000);
            }
            finally
            {
                MainButton.IsEnabled = true;
            }
        }
    }
}
