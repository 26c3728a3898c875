using Torlavo.Fonction_Communes.CS.Adresses;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Net.Http;
using System.Windows.Forms;
using System.Xml.Linq;
using Measures = Torlavo.Controles;

namespace Torlavo.ExtensionsControles
{
    /// <summary>
    /// Adds address suggestions from the BAN service to a TextBox, shown in a ListBox placed under
    /// it along with a source label.
    /// </summary>
    public class TextBoxAdresseAutoComplete
    {
        private Timer _timerAdresseAutocomplete;
        private ListBox _listBoxAdresseSuggestions;
        private Label _labelBANSource;
        private string lastSearchedAdresse = string.Empty;
        private List<BanModel> suggestions = new List<BanModel>();
        private bool _isSelectingFromSuggestions = false;
        private TextBox _txt_Adresse;
        private TextBox _txt_CP;
        private ComboBox _cb_Ville;
        private Action _funcFillComboBox;
        private int _originalFormHeight = 0;
        private bool _isResized = false;

        /// <summary>
        /// Initializes the control of an address with auto-completion functionality for a textBox control.
        /// This setup uses a timer to trigger searches, a ListBox to display suggestions, 
        /// and a Label to indicate the source (BAN) of the suggestions.
        /// </summary>
        /// <param name="txtAdresse">The textBox to handle user input and trigger suggestions.</param>
        /// <param name="txtCP">The textBox use to display the postal code</param>
        /// <param name="cbVille">The comboBox use to display the city</param>
        /// <param name="funcFillComboBox">The function use to correctly update the ComboBox of cities</param>
        public void Initialize(TextBox txtAdresse, TextBox txtCP, ComboBox cbVille, Action funcFillComboBox)
        {
            // Initialize a timer that triggers when the user stops typing
            _timerAdresseAutocomplete = new Timer();
            // The 1000 ms timer restarts on every change, so a search only runs after one second
            // without typing.
            _timerAdresseAutocomplete.Interval = 1000;
            _timerAdresseAutocomplete.Tick += TimerAdresseAutocomplete_Tick;

            // Initialize the ListBox used to display address suggestions
            _listBoxAdresseSuggestions = new ListBox();
            _listBoxAdresseSuggestions.Visible = false;
            _listBoxAdresseSuggestions.Click += SuggestionAdresse_Click;
            _listBoxAdresseSuggestions.KeyDown += SuggestionAdresse_KeyDown;

            // Initialize the label to display the source of the suggestions (BAN)
            _labelBANSource = new Label();
            _labelBANSource.AutoSize = true;
            _labelBANSource.Font = new Font("Segoe UI", 6, FontStyle.Italic);
            _labelBANSource.ForeColor = Color.Gray;
            _labelBANSource.Text = "Source: BAN";
            _labelBANSource.Visible = false;

            _txt_Adresse = txtAdresse;
            _txt_CP = txtCP;
            _cb_Ville = cbVille;
            _funcFillComboBox = funcFillComboBox;


            // Add the events to the address textBox    
            _txt_Adresse.KeyUp += Txt_Adresse_KeyUp;
            _txt_Adresse.TextChanged += (s, e) =>
            {
                _timerAdresseAutocomplete.Stop();
                _timerAdresseAutocomplete.Start();
            };
        }

        private void Txt_Adresse_KeyUp(object sender, KeyEventArgs e)
        {
            // Arrow keys only move into the list when the caret is on the last line, so in a
            // multi-line box they still move between lines.
            if (_listBoxAdresseSuggestions.Visible && IsCaretOnLastLine(_txt_Adresse) && e.KeyCode != Keys.Escape)
            {
                if (e.KeyCode == Keys.Down || e.KeyCode == Keys.Up || e.KeyCode == Keys.Right)
                {
                    // The first suggestion is selected before focus moves, so Enter on the list
                    // applies a suggestion right away.
                    _listBoxAdresseSuggestions.SelectedIndex = 0;
                    _listBoxAdresseSuggestions.Focus();
                }
            }
            else if (e.KeyCode == Keys.Escape)
            {
                MasquerSuggestionsAdresse();
                _txt_Adresse.Focus();
                _txt_Adresse.SelectionStart = _txt_Adresse.Text.Length;
                _txt_Adresse.SelectionLength = 0;
            }
        }


        /// <summary>
        /// Returns true for an empty box, where Lines.Length is 0 and GetLineFromCharIndex gives 0,
        /// only if the comparison holds; in practice the last line index is Lines.Length - 1.
        /// </summary>
        private bool IsCaretOnLastLine(TextBox textBox)
        {
            // Retrieve the number of lines based on the number of '\n' in the text
            int totalLines = textBox.Lines.Length;

            // Get the current caret line index (zero-based)
            int caretLineIndex = textBox.GetLineFromCharIndex(textBox.SelectionStart);

            // If the caret line index is the last line index, it means caret is on last line
            return caretLineIndex == (totalLines - 1);
        }

        private void TimerAdresseAutocomplete_Tick(object sender, EventArgs e)
        {
            // Text shorter than 3 characters hides the list and sends no request.
            if (!string.IsNullOrWhiteSpace(_txt_Adresse.Text) && _txt_Adresse.Text.Length >= 3)
            {
                // Only start a search if there's enough input and we're not typing too fast
                RechercherAdresseBAN(_txt_Adresse.Text);
            }
            else
            {
                // Hide the suggestions if there's not enough text
                MasquerSuggestionsAdresse();
            }
        }

        /// <summary>
        /// async void: only HttpRequestException is caught; any other exception thrown after the
        /// await is raised on the UI thread.
        /// </summary>
        private async void RechercherAdresseBAN(string texteRecherche)
        {
            try
            {
                var banService = Fonction_Communes.CS.Adresses.BanApiService.Instance;

                // If we have already searched for this text, reuse the results
                if (_txt_Adresse.Text == lastSearchedAdresse)
                {
                    // We already have the suggestions for this address — no need to re-query
                    return;
                }
                else
                {
                    lastSearchedAdresse = texteRecherche;
                }
                // The await resumes on the UI thread, so the later control updates run on the
                // thread that created them.
                suggestions = await banService.RechercherAdresseAutocompleteAsync(texteRecherche);

                if (suggestions != null && suggestions.Count > 0)
                {
                    AfficherSuggestionsAdresse();
                }
                else
                {
                    MasquerSuggestionsAdresse();
                }
            }
            catch (HttpRequestException)
            {
                // Swallow exceptions here so that the address suggestion box
                // does not disrupt the user flow.
                MasquerSuggestionsAdresse();
            }
        }

        private void AfficherSuggestionsAdresse()
        {
            _listBoxAdresseSuggestions.Items.Clear();

            // Each BanModel can add several entries, one for each part returned by
            // GetAPIFormattedAdresse.
            foreach (var suggestionpart in from suggestion in suggestions
                                           from suggestionpart in suggestion.GetAPIFormattedAdresse()
                                           select suggestionpart)
            {
                _listBoxAdresseSuggestions.Items.Add(suggestionpart);
            }

            _listBoxAdresseSuggestions.DisplayMember = nameof(BanModel.LabelWithoutAddr);
            _listBoxAdresseSuggestions.ValueMember = nameof(BanModel.IdentifiantAdrse);
            _listBoxAdresseSuggestions.SelectedValue = BanApiService.DefaultCommuneVille;

            // The list and label are added to the textbox's parent and positioned from the
            // textbox's location within that parent.
            _txt_Adresse.Parent.Controls.Add(_listBoxAdresseSuggestions);
            _txt_Adresse.Parent.Controls.Add(_labelBANSource);

            _listBoxAdresseSuggestions.Left = _txt_Adresse.Left;
            _listBoxAdresseSuggestions.Top = _txt_Adresse.Top + _txt_Adresse.Height;
            _listBoxAdresseSuggestions.Width = 300;
            _listBoxAdresseSuggestions.Height = 100;
            _listBoxAdresseSuggestions.Visible = true;
            _listBoxAdresseSuggestions.BringToFront();

            _labelBANSource.Left = _txt_Adresse.Left;
            _labelBANSource.Top = _listBoxAdresseSuggestions.Bottom + 2;
            _labelBANSource.Visible = true;
            _labelBANSource.BringToFront();

            // The resize has to happen before the width is set, because the height check uses the
            // list's Bottom as just laid out.
            ResizeParentFormIfNeeded();
            _txt_Adresse.Parent.Width = Math.Max(_txt_Adresse.Parent.Width, _listBoxAdresseSuggestions.Right + 5);
        }

        private void ResizeParentFormIfNeeded()
        {
            // The original height is saved only when the list would spill past the parent, so that
            // MasquerSuggestionsAdresse can restore exactly that height.
            if (_listBoxAdresseSuggestions.Bottom + 10 > _txt_Adresse.Parent.Height)
            {
                _originalFormHeight = _txt_Adresse.Parent.Height;
                _txt_Adresse.Parent.Height = _labelBANSource.Bottom + 10;
                _isResized = true;
            }
        }

        private void MasquerSuggestionsAdresse()
        {
            // Height is restored only after an actual resize, so if the box is hidden again
            // nothing else changes.
            if (_isResized)
            {
                _txt_Adresse.Parent.Height = _originalFormHeight;
                _isResized = false;
            }

            _txt_Adresse.Controls.Remove(_listBoxAdresseSuggestions);
            _txt_Adresse.Controls.Remove(_labelBANSource);
            _listBoxAdresseSuggestions.Visible = false;
            _labelBANSource.Visible = false;
        }

        /// <summary>
        /// A click applies whatever item is selected; when nothing is selected,
        /// AppliquerSuggestionAdresse does nothing.
        /// </summary>
        private void SuggestionAdresse_Click(object sender, EventArgs e)
        {
            _isSelectingFromSuggestions = false;
            AppliquerSuggestionAdresse();
        }

        private void SuggestionAdresse_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                _isSelectingFromSuggestions = false;
                AppliquerSuggestionAdresse();
                e.Handled = true;
                e.SuppressKeyPress = true;
            }
            else if (e.KeyCode == Keys.Escape)
            {
                MasquerSuggestionsAdresse();
            }
            else if (e.KeyCode == Keys.Up && _listBoxAdresseSuggestions.SelectedIndex == 0)
            {
                // Up on the first item sends focus back to the textbox, so going up from the top
                // of the list leaves it.
                if (IsCaretOnLastLine(_txt_Adresse))
                {
                    _txt_Adresse.Select();
                    _listBoxAdresseSuggestions.SelectedValue = null;
                }
            }
        }

        private void AppliquerSuggestionAdresse()
        {
            if (_listBoxAdresseSuggestions.SelectedItem is not null)
            {
                string selectedText = _listBoxAdresseSuggestions.SelectedItem.ToString();
                _txt_Adresse.Text = selectedText;
                _timerAdresseAutocomplete.Stop();
                // The city list is refilled only when a city ComboBox was given; _funcFillComboBox
                // is assumed to be set whenever it was.
                if (_cb_Ville is not null)
                    _funcFillComboBox.Invoke();

                MasquerSuggestionsAdresse();
                // The caret goes to the end of the inserted address so that typing continues after
                // it.
                _txt_Adresse.SelectionStart = selectedText.Length;
                _txt_Adresse.SelectionLength = 0;

                _txt_Adresse.Focus();
            }
        }
    }
}
