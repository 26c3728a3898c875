/*
 * Adds address autocompletion from the Base Adresse Nationale to an existing address TextBox.
 * Initialize wires the box's KeyUp to restart a 400 ms timer. When the timer fires, the trimmed
 * text is searched asynchronously, the results are deduplicated by label and shown in a ListBox
 * placed under the text box in the same parent. Picking a suggestion by click or Enter fills the
 * address, postcode and town controls and hides the list. The parent form grows when the list
 * would overflow it and is restored to its earlier height when the list is hidden.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Net.NetworkInformation;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_Communes.CS;
using Torlavo.Fonction_Communes.CS.Adresses;

namespace Torlavo.ExtensionsControles
{
    /// <summary>
    /// Each instance serves one address field. The WinForms timer ticks on the UI thread, so the
    /// handlers and the search continuation share these fields without locking.
    /// </summary>
    public class TextBoxAdresseAutoComplete
    {
        // Dernière chaîne de recherche lancée vers l'API BAN (pour éviter les doublons)
        private string lastSearchedAdresse = string.Empty;
        // Suggestions actuellement affichées
        private List<BanModel> suggestions = new List<BanModel>();
        /// <summary>
        /// Debounce timer: each key restarts it, so a search runs only after 400 ms without typing.
        /// </summary>
        private Timer _timerAdresseAutocomplete = new Timer { Interval = 400 };
        private ListBox _listBoxAdresseSuggestions;
        private Label _labelBANSource;

        // Flag pour supprimer une suggestion indésirable, comme suite à l'appel de CBxVille.fillComboBox
        private bool _isSelectingFromSuggestions = false;

        private TextBox _txt_Adresse;
        private TextBox _txt_CP;
        private ComboBox _cb_Ville;
        /// <summary>
        /// Optional callback that refills the town combo. Whether it is set also decides if the
        /// address box receives the item's Name or its full Label.
        /// </summary>
        private Action _funcFillComboBox;

        private int _originalFormHeight;
        private bool _isResized = false;

        /// <summary>
        /// Must be called before use. It stores the target controls and subscribes the handlers.
        /// txtCP, cbVille and the callback may be null, but txtAdresse needs a Parent, because the
        /// list is added there later.
        /// </summary>
        public void Initialize( TextBox txtAdresse, TextBox txtCP, ComboBox cbVille, Action funcFillComboBox )
        {
            _txt_Adresse = txtAdresse;
            _txt_CP = txtCP;
            _cb_Ville = cbVille;
            _funcFillComboBox = funcFillComboBox;

            _txt_Adresse.KeyUp += Txt_Adresse_KeyUp;
            _timerAdresseAutocomplete.Tick += TimerAdresseAutocomplete_Tick;

            // The list is normally still null here because it is only built when suggestions are
            // first shown; it is subscribed then.
            if( _listBoxAdresseSuggestions != null )
            {
                _listBoxAdresseSuggestions.LostFocus += hideSuggestionsOnLostFocus;
            }

            // Masquer la liste des suggestions en cas de changement du parent (par exemple, cas de l'interface GestionAdresse pour la fenêtre de correction, quand l'utilisateur clique ailleurs dans le formulaire)
            _txt_Adresse.Resize += hideSuggestionsOnLostFocus;
            _txt_Adresse.LostFocus += hideSuggestionsOnLostFocus;

            // Initial height; it is replaced by the height read just before the form grows, which
            // is what the form is restored to.
            _originalFormHeight = _txt_Adresse.FindForm()?.Height ?? 0;
        }

        private void hideSuggestionsOnLostFocus(object s, EventArgs e)
        {
            // Hides the list only when neither it nor the text box has focus, so moving focus
            // between the two, as the Down key does, leaves the list open.
            if( _listBoxAdresseSuggestions != null && ! _listBoxAdresseSuggestions.Focused && ! _txt_Adresse.Focused )
            {
                MasquerSuggestionsAdresse();
            }
        }

        private void Txt_Adresse_KeyUp( object sender, KeyEventArgs e )
        {
            try
            {
                // A configured result count below 1 switches autocompletion off entirely.
                if( ( (C_Configuration_Var)Mdp_Environnement_Logiciel.Ref_Config ).BAN_NbResultats < 1 )
                {
                    return;
                }

                if( _isSelectingFromSuggestions )
                {
                    return; // Ignore les KeyUp lorsque l'on a cliqué sur une suggestion (car KeyUp est envoyé lorsque le focus est changé)
                }

                // Any key stops the pending search, which is restarted below if the text is still
                // long enough.
                _timerAdresseAutocomplete.Stop();

                // Down on the last line moves focus to a shown list and preselects its first
                // entry. Down elsewhere, or with no list shown, falls through to the length check
                // like any other key.
                if( e.KeyCode == Keys.Down && IsCaretOnLastLine( _txt_Adresse ) )
                {
                    if( _listBoxAdresseSuggestions != null
                        && _listBoxAdresseSuggestions.Visible
                        && ! _timerAdresseAutocomplete.Enabled )
                    {
                        _listBoxAdresseSuggestions.Focus();
                        e.SuppressKeyPress = true;

                        if( _listBoxAdresseSuggestions.Items.Count > 0 )
                        {
                            _listBoxAdresseSuggestions.SelectedIndex = 0;
                            return;
                        }
                    }
                }
                else if( e.KeyCode == Keys.Escape )
                {
                    MasquerSuggestionsAdresse();
                    return;
                }

                // Only trimmed text longer than three characters starts the timer, and shorter
                // text hides any list that is shown.
                if( _txt_Adresse.Text.Trim().Length > 3 )
                {
                    _timerAdresseAutocomplete.Start();
                }
                else
                {
                    MasquerSuggestionsAdresse();
                }
            }
            catch( Exception ex )
            {
                Mdl_Debug.Message_erreur( " -> Erreur: " + ex.Message, null, 1 );
            }
        }

        private bool IsCaretOnLastLine( TextBox textBox )
        {
            int caretPos = textBox.SelectionStart;
            int currentLine = textBox.GetLineFromCharIndex( caretPos );
            int totalLines = textBox.Lines.Length;

            return currentLine == ( totalLines - 1 );
        }

        private void TimerAdresseAutocomplete_Tick( object sender, EventArgs e )
        {
            try
            {
                _timerAdresseAutocomplete.Stop();

                string texteRecherche = _txt_Adresse.Text.Trim();

                // Skips text under three characters and any repeat of the last completed search,
                // including text just written by a chosen suggestion.
                if( texteRecherche.Length < 3 || texteRecherche == lastSearchedAdresse )
                {
                    return;
                }

                RechercherAdresseBAN( texteRecherche );
            }
            catch( Exception ex )
            {
                Mdl_Debug.Message_erreur( " -> Erreur: " + ex.Message, null, 1 );
            }
        }

        /// <summary>
        /// This method is async void, so callers cannot await it, and every exception is caught and
        /// logged here. It is started from a timer tick on the UI thread, so the await resumes
        /// there and the code below can touch controls.
        /// </summary>
        private async void RechercherAdresseBAN( string texteRecherche )
        {
            try
            {
                if( ( (C_Configuration_Var)Mdp_Environnement_Logiciel.Ref_Config ).BAN_NbResultats < 1 ) // Config_Globale -> Onglet Géolocalisation -> désactive l'autocomplétion
                    return;

                var resultats = await AdresseHelper.RechercherAdresseBANAsync(
                    texteRecherche,
                    ( (C_Configuration_Var)Mdp_Environnement_Logiciel.Ref_Config ).BAN_NbResultats
                );

                // Keeps the first result for each Label, so two entries showing the same text
                // never both appear.
                var dict = new Dictionary<string,BanModel>();
                foreach( var r in resultats )
                {
                    if( !dict.ContainsKey( r.Label ) ) // Construire manuellement un Dictionary avec une clé personnalisée (r.Label)
                        dict[ r.Label ] = r;
                }
                suggestions = new List<BanModel>( dict.Values );

                // Recorded only after a successful search, so a failed one is retried on the next
                // tick with the same text.
                lastSearchedAdresse = texteRecherche;
                AfficherSuggestionsAdresse();
            }
            catch( Exception ex )
            {
                Mdl_Debug.Message_erreur( " -> Erreur: " + ex.Message, null, 1 );
            }
        }

        private void AfficherSuggestionsAdresse()
        {
            try
            {
                // No results, or no network interface reported available, hides the list rather
                // than showing an empty one.
                if( suggestions == null || suggestions.Count == 0
                    || !NetworkInterface.GetIsNetworkAvailable() )
                {
                    MasquerSuggestionsAdresse();
                    return;
                }

                // The list and its source label are built on first display and reused afterwards.
                // They are added to the text box's parent, so their coordinates match those of the
                // text box.
                if( _listBoxAdresseSuggestions == null )
                {
                    _listBoxAdresseSuggestions = new ListBox
                    {
                        Font = _txt_Adresse.Font,
                        BorderStyle = BorderStyle.FixedSingle,
                        DisplayMember = "Label",
                        ValueMember = "Id",
                        Name = "_listBoxAdresseSuggestions_" + _txt_Adresse.Name
                    };

                    _listBoxAdresseSuggestions.Click += SuggestionAdresse_Click;
                    _listBoxAdresseSuggestions.KeyDown += SuggestionAdresse_KeyDown;
                    _listBoxAdresseSuggestions.LostFocus += hideSuggestionsOnLostFocus;

                    _txt_Adresse.Parent.Controls.Add( _listBoxAdresseSuggestions );

                    _labelBANSource = new Label
                    {
                        Text = "Base Adresse Nationale",
                        Font = new Font( _txt_Adresse.Font.FontFamily, 7, FontStyle.Bold ),
                        ForeColor = Color.Gray,
                        BackColor = Color.White,
                        AutoSize = true,
                        TextAlign = ContentAlignment.MiddleRight,
                        Name = "_labelBANSource_" + _txt_Adresse.Name
                    };

                    _txt_Adresse.Parent.Controls.Add( _labelBANSource );
                }

                _listBoxAdresseSuggestions.Items.Clear();
                foreach( var item in suggestions )
                {
                    _listBoxAdresseSuggestions.Items.Add( item );
                }

                _listBoxAdresseSuggestions.Location = new Point(
                    _txt_Adresse.Left,
                    _txt_Adresse.Top + _txt_Adresse.Height
                );
                _listBoxAdresseSuggestions.Width = _txt_Adresse.Width;
                // Sized for at most 10 rows plus 4 pixels. For example, 3 suggestions with a
                // 15-pixel ItemHeight give 3 * 15 + 4 = 49.
                _listBoxAdresseSuggestions.Height =
                    Math.Min( suggestions.Count, 10 ) * _listBoxAdresseSuggestions.ItemHeight + 4;

                // Needs the list's final Top and Height, so it runs after they are set.
                ResizeParentFormIfNeeded();

                _listBoxAdresseSuggestions.Visible = true;
                _listBoxAdresseSuggestions.BringToFront();
                // Preselecting the first entry lets Enter apply it once the list has focus.
                _listBoxAdresseSuggestions.SelectedIndex = 0;

                // Places the source label inside the top right corner of the list, 4 pixels from
                // its right edge and 2 below its top.
                _labelBANSource.Location = new Point(
                    _listBoxAdresseSuggestions.Right - _labelBANSource.Width - 4,
                    _listBoxAdresseSuggestions.Top + 2
                );
                _labelBANSource.Visible = true;
                _labelBANSource.BringToFront();
            }
            catch( Exception ex )
            {
                Mdl_Debug.Message_erreur( " -> Erreur: " + ex.Message, null, 1 );
            }
        }

        private void ResizeParentFormIfNeeded()
        {
            Form parentForm = _txt_Adresse.FindForm();

            if( parentForm != null )
            {
                // Both bottoms are converted to screen coordinates because the list sits in the
                // text box's parent, which may be a nested container rather than the form.
                Point bottomOfListInScreen = _txt_Adresse.Parent.PointToScreen(
                    new Point( 0, _listBoxAdresseSuggestions.Top + _listBoxAdresseSuggestions.Height )
                );

                Point bottomOfFormInScreen = parentForm.PointToScreen(
                    new Point( 0, parentForm.ClientSize.Height )
                );

                if( bottomOfListInScreen.Y > bottomOfFormInScreen.Y )
                {
                    // The height is saved only on the first growth, so repeated growth while the
                    // list is shown still restores the height from before any growth.
                    if( ! _isResized )
                        _originalFormHeight = parentForm.Height;
                    _isResized = true;

                    // Example: a list bottom at screen Y 900 and a client-area bottom at 850 grow
                    // the form by 50 pixels.
                    int bottomDifference = bottomOfListInScreen.Y - bottomOfFormInScreen.Y;
                    parentForm.Height += bottomDifference;
                }
            }
        }

        private void MasquerSuggestionsAdresse()
        {
            try
            {
                if( _listBoxAdresseSuggestions != null )
                    _listBoxAdresseSuggestions.Visible = false;

                if( _labelBANSource != null )
                    _labelBANSource.Visible = false;
                
                // Restores the height read just before the form grew.
                if( _isResized )
                {
                    Form parentForm = _txt_Adresse.FindForm();

                    if( parentForm != null )
                    {
                        parentForm.Height = _originalFormHeight; // Restore it to its original height
                    }

                    _isResized = false;
                }
            }
            catch( Exception ex )
            {
                Mdl_Debug.Message_erreur( " -> Erreur: " + ex.Message, null, 1 );
            }
        }

        private void SuggestionAdresse_Click( object sender, EventArgs e )
        {
            try
            {
                AppliquerSuggestionAdresse();
            }
            catch( Exception ex )
            {
                Mdl_Debug.Message_erreur( " -> Erreur: " + ex.Message, null, 1 );
            }
        }

        private void SuggestionAdresse_KeyDown( object sender, KeyEventArgs e )
        {
            try
            {
                if( e.KeyCode == Keys.Enter )
                {
                    e.SuppressKeyPress = true;
                    AppliquerSuggestionAdresse();
                }
                else if( e.KeyCode == Keys.Escape )
                {
                    MasquerSuggestionsAdresse();
                    _txt_Adresse.Focus();
                }
            }
            catch( Exception ex )
            {
                Mdl_Debug.Message_erreur( " -> Erreur: " + ex.Message, null, 1 );
            }
        }

        private void AppliquerSuggestionAdresse()
        {
            try
            {
                if( _listBoxAdresseSuggestions == null )
                    return;

                if( _listBoxAdresseSuggestions.SelectedItem == null )
                    return;

                // Items are the BanModel objects added when the list was filled, so the cast
                // holds.
                BanModel item = (BanModel)_listBoxAdresseSuggestions.SelectedItem;

                // Set while the fields are written, so KeyUp events raised by the focus change are
                // ignored.
                _isSelectingFromSuggestions = true;

                _txt_Adresse.Text = _funcFillComboBox == null ? item.Label : item.Name;
                if( _txt_CP != null )
                    _txt_CP.Text = item.PostCode;

                // The callback runs before the town text is set, so the combo is refilled first
                // and the upper-cased town is then written into it.
                _funcFillComboBox?.Invoke(); // CBxVille.fillComboBox
                if( _cb_Ville != null )
                    _cb_Ville.Text = item.City.ToUpper();

                // Storing the text just written prevents the next tick from searching again for
                // it.
                lastSearchedAdresse = _txt_Adresse.Text.Trim();

                _isSelectingFromSuggestions = false;

                MasquerSuggestionsAdresse();

                _txt_Adresse.Focus();
                // Puts the caret at the end, so typing continues after the applied address.
                _txt_Adresse.SelectionStart = _txt_Adresse.Text.Length;
            }
            catch( Exception ex )
            {
                // Reset on failure too, otherwise every later KeyUp would be ignored.
                _isSelectingFromSuggestions = false;

                Mdl_Debug.Message_erreur( " -> Erreur: " + ex.Message, null, 1 );
            }
        }
    }
}
