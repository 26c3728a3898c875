using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Threading;
using Torlavo.Ia;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using ContextMenu = System.Windows.Controls.ContextMenu;
using MenuItem = System.Windows.Controls.MenuItem;
using Separator = System.Windows.Controls.Separator;

namespace Torlavo.Controles.IA
{
    /// <summary>
    /// Zone de saisie multilignes du module IA.
    ///
    /// Zone éditable, sélectionnable, à scrollbars ajustées ; leurs visibilités sont
    /// imposées de l'extérieur (SetScrollVisibility).
    ///
    /// Le correcteur orthographique provient de la bibliothèque partagée Torlavo.Ia.
    /// Comportements :
    ///  - vérification différée 500 ms après la saisie et dès la perte du focus ;
    ///  - mots inconnus mis en évidence + menu de corrections contextuel au clic
    ///    droit sur un “mot” (lettres accentuées comprises).
    ///
    /// Un bandeau bas donne accès au popup LiciA (rédaction, aide).
    /// </summary>
    internal partial class LiciaCommentField : UserControl
    {
        // Garde anti-écho : vrai pendant le reformatage déclenché par la vérification.
        private bool _suppress;

        // Garde anti-réentrance : vrai tant qu'un passage de vérification orthographique est en cours.
        private bool _formatting;

        // Inhibition explicite de la vérification orthographique.
        private bool _spellCheckProhibited;

        // Inhibition posée par le bouton "Aide" (placeholder inséré), levée à la prochaine saisie.
        private bool _inhibitionAide;

        // Disposition v3 : bandeau bas disponible + état replié / affiché.
        // Le bandeau bas est disponible seulement si la hauteur du composant atteint 100 px.
        private bool _barAvailable;
        private bool _barVisible;

        // Bascule manuelle : évite que le garde de taille écrase un choix explicite.
        private bool _barBasculeManuelle;

        private double _hauteurBandeau = 130;   // Hauteur par défaut du bandeau.

        // Timer de vérification différée (500 ms après le dernier typage).
        private readonly DispatcherTimer _spellTimer;

        /// <summary>Couleur de texte par défaut, restaurée à l'effacement des soulignés. </summary>
        private readonly Brush _defaultForeground;

        /// <summary>Événement déclenché lorsque le texte change. </summary>
        public event EventHandler TextChanged;
        /// <summary>Événement déclenché lorsque le champ perd le focus. </summary>
        public event EventHandler FieldLostFocus;

        /// <summary>Identification du module appelant (réponses attachées). </summary>
        public string Zone { get; set; } = "";

        #region "Definition des procedure interne du composant.
        /// <summary>
        /// Constructeur.
        /// </summary>
        public LiciaCommentField()
        {
            InitializeComponent();

            _defaultForeground = Rtb.Foreground;
            _spellTimer = new DispatcherTimer { Interval = TimeSpan.FromMilliseconds(500) };
            _spellTimer.Tick += (s, e) => { _spellTimer.Stop(); CheckSpelling(); };

            Rtb.TextChanged += Rtb_TextChanged;
            // Reformatage + menu contextuel uniquement pour les clics sur un “mot”.
            Rtb.ContextMenuOpening += Rtb_ContextMenuOpening;
            MainButton.Click += MainButton_Click;
            this.GotKeyboardFocus += (s, e) => UpdateCueVisibility();
            this.LostKeyboardFocus += (s, e) =>
            {
                if (IsKeyboardFocusWithin) { return; }
                RunSpellCheck();
                FieldLostFocus?.Invoke(this, EventArgs.Empty);
            };
            this.IsVisibleChanged += (s, e) => EvaluerAffichageBandeau();
            this.SizeChanged += (s, e) => EvaluerAffichageBandeau();

            UpdateBarUi();
        }
        #endregion

        #region "Definition des propriétés du composant et des méthodes publiques"
        /// <summary>
        /// Texte saisi (champ du cahier : propriété publique).
        /// </summary>
        public string Text
        {
            get
            {
                string content = new TextRange(Rtb.Document.ContentStart, Rtb.Document.ContentEnd).Text ?? "";
                return content.Trim();
            }
            set
            {
                _suppress = true;
                new TextRange(Rtb.Document.ContentStart, Rtb.Document.ContentEnd).Text = value ?? "";
                _suppress = false;
                UpdateCueVisibility();
            }
        }

        /// <summary>
        /// Placeholder — masqué dès qu'il y a du texte.
        /// </summary>
        public string Cue
        {
            get { return (string)CueText.Text; }
            set { CueText.Text = value ?? ""; }
        }
        public bool HasCue
        {
            get { return !String.IsNullOrWhiteSpace(Cue); }
        }

        /// <summary>
        /// Vérification orthographique du composant.
        /// </summary>
        public bool IsSpellCheckProhibited
        {
            get
            {
                if (_spellCheckProhibited) { return true; }
                if (HasCue && Text.Length == 0) { return true; }    // Le placeholder est affiché.

                return false;
            }
            set
            {
                _spellCheckProhibited = value;
            }
        }

        /// <summary>Place le focus clavier sur la zone de saisie.</summary>
        public void FocusField()
        {
            Rtb.Focus();
        }

        /// <summary>Couleur du placeholder.</summary>
        public void SetCueBrush(Brush brush)
        {
            CueText.Foreground = brush ?? Brushes.Transparent;
        }

        /// <summary>Fond de la zone (fond éditable).</summary>
        public void SetBackgroundBrush(Brush brush)
        {
            Rtb.Background = brush ?? Brushes.Transparent;
        }

        /// <summary>
        /// Typographie hôte : police, taille, style et graisse de la zone de saisie.
        /// </summary>
        public void AppliquerPoliceHote(FontFamily famille, double taillePx, FontStyle style, FontWeight graisse)
        {
            Rtb.FontFamily = famille;
            Rtb.FontSize = taillePx;
            Rtb.FontStyle = style;
            Rtb.FontWeight = graisse;
        }

        /// <summary>
        /// Fixe la visibilité des scrollbars (imposée par le module appelant).
        /// </summary>
        public void SetScrollVisibility(bool horizontal, bool vertical)
        {
            ScrollBarVisibility v = vertical ? ScrollBarVisibility.Auto : ScrollBarVisibility.Hidden;
            ScrollBarVisibility h = horizontal ? ScrollBarVisibility.Auto : ScrollBarVisibility.Hidden;
            ScrollViewer.SetVerticalScrollBarVisibility(Rtb, v);
            ScrollViewer.SetHorizontalScrollBarVisibility(Rtb, h);
        }

        /// <summary>
        /// Vérification orthographique immédiate.
        /// </summary>
        public void RunSpellCheck()
        {
            _spellTimer.Stop();
            CheckSpelling();
        }
        #endregion

        #region "Definition des procedures internes de la classe"
        /// <summary>
        /// Retire tout souligné.
        /// </summary>
        private void ClearSpellFormatting()
        {
            if (String.IsNullOrEmpty(Text)) { return; }

            _suppress = true;
            TextRange docRange = new TextRange(Rtb.Document.ContentStart, Rtb.Document.ContentEnd);
            docRange.ClearAllProperties();
            docRange.ApplyPropertyValue(TextElement.ForegroundProperty, _defaultForeground);
            _suppress = false;
        }

        /** Méthodes et fonctionnalités liées à la vérification orthographique. **/
        /// <summary>TextChanged : relance la vérification différée après chaque saisie.</summary>
        private void Rtb_TextChanged(object sender, TextChangedEventArgs e)
        {
            if (_suppress) { return; }
            if (_inhibitionAide) { _inhibitionAide = false; _spellCheckProhibited = false; }

            UpdateCueVisibility();
            if (!_formatting) { TextChanged?.Invoke(this, EventArgs.Empty); }

            // Le correcteur n'intervient jamais sur du texte vide.
            if (String.IsNullOrEmpty(Text)) { ClearSpellFormatting(); return; }
            RestartSpellTimer();
        }

        /// <summary>
        /// Relance le timer de vérification différée, sauf pendant un reformatage.
        /// </summary>
        private void RestartSpellTimer()
        {
            if (!_formatting) { _spellTimer.Stop(); _spellTimer.Start(); }
        }

        /// <summary>
        /// Exécution de la correction orthographique.
        /// </summary>
        private void CheckSpelling()
        {
            if (IsSpellCheckProhibited) {   // Correction inhibée : placeholder affiché ou inhibition explicite.
                ClearSpellFormatting();     // => Effacer l'alerte orthographique sur le texte actuel si la correction est inhibée.
                return;
            }

            _formatting = true;
            try {

                TextPointer previousContentPosition = null;     // Position de recherche courante dans le document.
                string textToCheck = Text;                      // Texte saisi dans le composant.
                if (String.IsNullOrEmpty(textToCheck)) {
                    return; 
                }

                List<string> words = HunspellRunner.CheckComment(textToCheck);

                if (words.Count == 0) {
                    ClearSpellFormatting();                     // Le texte ne présente aucun mot inconnu.
                    return;
                }

                ClearSpellFormatting();

                foreach (var word in words) {
                    if (string.IsNullOrEmpty(word)) continue;

                    // Recherche du mot à partir de la position précédente.
                    TextPointer recherche = previousContentPosition ?? Rtb.Document.ContentStart;
                    previousContentPosition = null;
                    for (TextPointer p = recherche; p != null && previousContentPosition == null; p = p.GetNextContextPosition(LogicalDirection.Forward)) {
                        if (p.GetPointerContext(LogicalDirection.Forward) != TextPointerContext.Text) { continue; }
                        int index = p.GetTextInRun(LogicalDirection.Forward).IndexOf(word, StringComparison.Ordinal);
                        if (index >= 0) { previousContentPosition = p.GetPositionAtOffset(index); }
                    }
                    if (previousContentPosition == null)
                    {
                        break;
                    }
                    TextRange wordRange = GetWordRangeAt(previousContentPosition);
                    if (wordRange != null) {
                        wordRange.ApplyPropertyValue(TextElement.ForegroundProperty, Brushes.Red);
                    }
                    previousContentPosition = wordRange != null ? wordRange.End : previousContentPosition.GetPositionAtOffset(word.Length);
                }

#if DEBUG
                UiDiagnostics.Log("IA.spell", "Orthographe : " + words.Count + " mot(s) souligné(s).");
#endif

            } catch (Exception ex) {
                Debug.WriteLine("Spell check error: " + ex.Message);
                ClearSpellFormatting();
            } finally {
                _formatting = false;
            }
        }

        /// <summary>
        /// Menu contextuel du clic droit : corrections du mot sous le curseur.
        /// Un clic droit hors “mot” laisse le menu par défaut.
        /// </summary>
        private void Rtb_ContextMenuOpening(object sender, ContextMenuEventArgs e)
        {
            var position = Rtb.GetPositionFromPoint(Mouse.GetPosition(Rtb), snapToText: true);
            if (position == null) { return; }

            TextRange wordRange = GetWordRangeAt(position);
            if (wordRange == null || wordRange.Text.Trim().Length == 0) { return; }

            string word = wordRange.Text.Trim(' ', '\r', '\n');

            ContextMenu menu = new ContextMenu();

#if DEBUG
            UiDiagnostics.Log("IA.spell", "Menu orthographique sur « " + word + " ».");
#endif

            List<string> corrections = HunspellRunner.ReplaceWord(word);
            if (corrections.Count == 0) { return; }
            foreach (var suggestion in corrections) {
                string capture = suggestion;
                MenuItem item = new MenuItem();
                item.Header = capture;
                item.FontWeight = FontWeights.Bold;
                item.Click += delegate (object a, RoutedEventArgs b) {
                    wordRange.Text = capture;
                    RunSpellCheck();
                };
                menu.Items.Add(item);
            }

            e.Handled = true;
            menu.PlacementTarget = Rtb;
            menu.IsOpen = true;
        }

        /// <summary>
        /// Étend la position aux caractères de mot adjacents.
        /// </summary>
        private static TextRange GetWordRangeAt(TextPointer position)
        {
            if (position == null) { return null; }

            // Expansion vers la gauche et la droite tant que des lettres sont adjacentes.
            TextPointer start = position;
            while (start.GetPositionAtOffset(-1) != null && new TextRange(start.GetPositionAtOffset(-1), start).Text is string avant && avant.Length == 1 && LiciaCommentField.IsWordChar(avant[0]))
            {
                 start = start.GetPositionAtOffset(-1);
            }

            TextPointer end = position;
            while (end.GetPositionAtOffset(1) != null && new TextRange(end, end.GetPositionAtOffset(1)).Text is string apres && apres.Length == 1 && LiciaCommentField.IsWordChar(apres[0]))
            {
                end = end.GetPositionAtOffset(1);
            }

            // Si la range est vide (ex: multiples espaces), retourner null.
            if (start.CompareTo(end) == 0) { return null; }

            // Plage du mot entre start et end.
            return new TextRange(start, end);
        }

        /// <summary>
        /// Caractère de mot : lettre ou chiffre Unicode, tirets/apostrophes internes compris (« L'État », « trouvé-t-il »).
        /// </summary>
        private static bool IsWordChar(char c)
        {
            return char.IsLetterOrDigit(c)
                || c == '\'' || c == '’'   // apostrophes droite/typographique
                || c == '-'
                || c == 'œ' || c == 'Œ' || c == 'æ' || c == 'Æ' || c == 'ß'; // latins sans décomposition
        }

        /// <summary>
        /// Masque le placeholder dès qu'il y a du texte.
        /// </summary>
        private void UpdateCueVisibility()
        {
            CueText.Visibility = Text.Length > 0 ? Visibility.Hidden : Visibility.Visible;
        }

        /// <summary>
        /// Bouton principal : ouvre ou ferme le popup LiciA.
        /// </summary>
        private void MainButton_Click(object sender, RoutedEventArgs e)
        {
            LiciaBarVisible = !LiciaBarVisible;
        }
		#endregion

		#region "Gestion de l'affiche du bandeau LiciA"

		/// <summary>
		/// État d'ouverture du popup LiciA.
		/// </summary>
		public bool LiciaBarVisible
        {
            get { return (bool)LiciaPopup.IsOpen; }
            set { LiciaPopup.IsOpen = value; }
        }

        /// <summary>"Masquer" : replie le bandeau.</summary>
        private void HideBarButton_Click(object sender, RoutedEventArgs e)
        {
            HideBarButton.Focusable = false;
            SetBarVisible(false);
            _barBasculeManuelle = true;
        }

        /// <summary>
        /// "Afficher" : visible seulement quand le bandeau est replié. Ouvre le popup
        /// via la logique partagée afin de garder l'état aligné.
        /// </summary>
        private void ShowBarButton_Click(object sender, RoutedEventArgs e)
        {
            ShowBarButton.Focusable = false;
            SetBarVisible(true);
            _barBasculeManuelle = true;
        }

        /// <summary>
        /// Mesure la hauteur réellement disponible pour décider si le
        /// bandeau peut être rendu disponible pour l'utilisateur.
        /// </summary>
        private void EvaluerAffichageBandeau()
        {
            bool disposAP = ActualHeight >= 100;
            if (disposAP && !_barAvailable && !_barBasculeManuelle) {
                _barVisible = _hauteurBandeau != 0;
            }
            _barAvailable = disposAP;
            if (LiciaBarVisible != _barVisible) {
                double hauteur = _barAvailable ? _hauteurBandeau : 0;
                LiciaBarVisible = _barVisible;
                Rtb.Height = (hauteur == 0 ? Double.NaN : hauteur);
            }
        }

        /// <summary>
        /// Affiche ou replie le bandeau LiciA.
        /// </summary>
        /// <param name="visible"></param>
        private void SetBarVisible(bool visible)
        {
            if (_barVisible != visible) {
                _barVisible = visible;
                if (_barAvailable) {
                    LiciaBarVisible = visible;
                }
                _barBasculeManuelle = false;
            }
            UpdateBarUi();
        }

        /// <summary>Met à jour les deux boutons de bascule du bloc LiciA du bandeau.</summary>
        private void UpdateBarUi()
        {
            HideBarButton.Focusable = true;
            MainButton.Focusable = false;
            ShowBarButton.Focusable = false;
            if (_barAvailable && _barVisible) { LiciaBarVisible = _barVisible; }
            ShowBarButton.Visibility = (_barAvailable && !_barVisible)
                ? Visibility.Visible : Visibility.Collapsed;

            if ((_hauteurBandeau != 0) && (ActualHeight < _hauteurBandeau) && (ActualHeight >= 100)) {     // Adapte la hauteur de la zone de saisie à la place disponible.
                double hauteurMesuree = SystemParameters.PrimaryScreenHeight;
                Rtb.Height = (Double.IsNaN(hauteurMesuree) || hauteurMesuree <= 0 ? Double.NaN : Math.Min(ActualHeight - 34, hauteurMesuree - 190));
            }
        }

        /// Bouton "Rédaction" : ferme le popup et transmet le texte saisi à LiciA.
        private async void RedactionButton_Click(object sender, RoutedEventArgs e)
        {
            RedactionRow.Focusable = false;
            LiciaBarVisible = false;
            if (IsSpellCheckProhibited) { return; }

            try { await EnvoyerVersLiciA(Text.Trim(), 2); } catch { /* échec d'envoi ignoré */ }
        }

        /// Bouton "Aide" : transmet la question de l'utilisateur à LiciA, sinon le placeholder.
        private async void AideButton_Click(object sender, RoutedEventArgs e)
        {
            if (HasCue && String.IsNullOrWhiteSpace(Text)) {
                _inhibitionAide = !_spellCheckProhibited;
                _spellCheckProhibited = true;            // Pour que le texte n'apparaisse pas en rouge à l'écran.
                _hauteurBandeau = 0;                    // Pour la réduction du cadre destiné aux placeholders.

                Text = Cue + System.Environment.NewLine;
                TextSelectionHelper.SelectWithoutFocus(Rtb, Text.Length - 1, 0);       // Pour que le texte s'affiche bien en fin de liste.
            }

            EvaluerAffichageBandeau();

            if (String.IsNullOrWhiteSpace(Text)) { return; }
            try { await EnvoyerVersLiciA(Text.Trim(), 3); } catch { /* échec d'envoi ignoré */ }
        }

        /// <summary>
        /// Ouvre l'interface LiciA embarquée sur le canal /api/interface/custom
        /// (token + id produit + contextual_data).
        /// </summary>
        private async Task EnvoyerVersLiciA(string payload, long commande)
        {
            JObject context = new JObject();
            context["x"] = payload;
            context["commande"] = commande;
            context["caractères"] = new TextRange(Rtb.Document.ContentStart, Rtb.CaretPosition).Text.Length;

            string requete = AlwaysLinked.ApiBase + "/api/interface/custom?token=" +
                Uri.EscapeDataString(Secrets.Get("JETON_RAG_LOCAL")) +
                "&id_produit=" + AlwaysLinked.IdProduitUuaRedac +
                "&contextual_data=" + Uri.EscapeDataString(context.ToString(Formatting.None));

#if DEBUG
            UiDiagnostics.Log("Licia", "GET /interface/custom (x=" + payload + ", commande=" + commande + ")");
#endif

            // Interface embarquée dans l'application.
            await Dispatcher.InvokeAsync(() => { LiciaWindow.EmbedDack(this, 450, AlwaysLinked.ResolveInterfaceUrl(requete)); });
        }
        #endregion
    }
}
