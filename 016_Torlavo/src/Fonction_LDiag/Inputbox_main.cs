/*
 * Shows a modal input dialog and returns the user's answer as a string, or a default or cancel
 * value when the user does not confirm. C_type_inputbox names the dialog kinds as string constants
 * that callers pass to Message_Inputbox, and only Combo opens a form here, an Input_texte_combo.
 * Static Point fields hold where a dialog was last closed, so the next combo dialog reopens at the
 * same spot for as long as the process runs.
 */
using Microsoft.VisualBasic.CompilerServices;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Torlavo.Fonction_LDiag;

/// <summary>
/// Message_Inputbox compares these by string equality, so a caller may pass either the constant or
/// the same literal; Simple is its default type.
/// </summary>
public class C_type_inputbox {
    public const string Simple = "Simple";
    public const string Password = "Password";
    public const string Combo = "Combo";
    public const string Listebox = "Listebox";
    public const string Numerique = "Numerique";
    public const string Size = "Size";
    public const string Long_text = "Long_text";
    public const string Txt_Date = "Txt_Date";
    public const string Choix_Multiples = "Choix_Multiples";
    public const string Choix_Multiples_nombreux = "Choix_Multiples_nombreux";
    public const string Choix_Multiples_Long = "Choix_Multiples_Long";
    public const string Couleur = "Couleur";
}

[StandardModule]
sealed public class Inputbox_main
{
    /// <summary>
    /// Message_Inputbox treats an empty Point as no saved position and lets the form pick its own
    /// start position.
    /// </summary>
    static internal Point location_Input_texte_simple;
    static internal Point location_Input_texte_double;
    static internal Point location_Input_texte_nombre;
    static internal Point location_Input_texte_Listebox;
    static internal Point location_Input_texte_Liste_of_String_in_DTGV;
    static internal Point location_Input_texte_combo;
    static internal Point location_Input_texte_Choix_multiples;
    static internal Point location_Input_texte;
    static internal Point location_Input_date;
    static internal Point location_Input_Couleur;
    static internal Point location_Input_Couleur_HatchStyle;
    static public DialogResult Message_Inputbox_Double_Resultat;
    static public DialogResult Message_Inputbox_Double_Long_Resultat;
    static internal List<string> Input_texte_Liste_of_String_in_DTGV_liste_des_elements_selectionnes;

    /// <summary>
    /// None is also the enum's zero value, so these assignments match the fields' initial state.
    /// </summary>
    static Inputbox_main()
    {
        Message_Inputbox_Double_Resultat = DialogResult.None;
        Message_Inputbox_Double_Long_Resultat = DialogResult.None;
    }

    static public string Message_Inputbox_Numerique(string message_a_montrer, string titre, string message_par_defaut = "", int timeout_fenetre = -1, bool NP_selectionner_le_texte = false)
    {
        return null;
    }

    /// <summary>
    /// Returns the combo box text when the dialog closes with OK; any other result gives the cancel
    /// value. When _valeur_en_cas_d_annulation is left at the marker idem_message_defaut, the
    /// default text is returned instead. For example, a default of "A" with the marker gives "A" on
    /// cancel, while a cancel value of "" gives an empty string. Any type other than Combo returns
    /// null before a form is built.
    /// </summary>
    static public string Message_Inputbox(string _Message_a_montrer, string Titre, [Optional, DefaultParameterValue("")] string _message_par_dafaut, [Optional, DefaultParameterValue("Simple")] string _C_type_inputbox, [Optional, DefaultParameterValue(null)] ref string[] _liste_choix_possibles, int _timout_fenetre = -1, string _valeur_en_cas_d_annulation = "idem_message_defaut", bool NP_selectionner_le_texte = false, Size _Size = default, bool enableBan = false)
    {
        // Only the combo box's form is in this layer; the other types give no answer here.
        if (_C_type_inputbox != C_type_inputbox.Combo)
            return null;
        // The using block disposes the form only after its location and ComboBox1 text have been
        // read.
        using (var formulaire = new Input_texte_combo(_Message_a_montrer, Titre, _message_par_dafaut, _timout_fenetre, _valeur_en_cas_d_annulation, NP_selectionner_le_texte, _liste_choix_possibles))
        {
            if (!location_Input_texte_combo.IsEmpty)
            {
                // StartPosition must be Manual before ShowDialog, or the Location set on the next
                // line is ignored.
                formulaire.StartPosition = FormStartPosition.Manual;
                formulaire.Location = location_Input_texte_combo;
            }
            bool valide = formulaire.ShowDialog() == DialogResult.OK;
            // Saved whether or not the user confirmed, so a cancelled dialog still moves where the
            // next one opens.
            location_Input_texte_combo = formulaire.Location;
            if (valide)
                return formulaire.ComboBox1.Text;
            return _valeur_en_cas_d_annulation == "idem_message_defaut" ? _message_par_dafaut : _valeur_en_cas_d_annulation;
        }
    }

    static public string[] Message_Inputbox_Double(string _Message_a_montrer1, string _Message_a_montrer2, string Titre, string _message_par_dafaut1 = "", string _message_par_dafaut2 = "", int _timout_fenetre = -1, string _valeur_en_cas_d_annulation1 = "idem_message_defaut", string _valeur_en_cas_d_annulation2 = "idem_message_defaut", bool NP_selectionner_le_texte = false)
    {
        return null;
    }

    static public string[] Message_Inputbox_Double_Long(string _Message_a_montrer1, string _Message_a_montrer2, string Titre, string _message_par_dafaut1 = "", string _message_par_dafaut2 = "", int _timout_fenetre = -1, string _valeur_en_cas_d_annulation1 = "idem_message_defaut", string _valeur_en_cas_d_annulation2 = "idem_message_defaut", bool NP_selectionner_le_texte = false)
    {
        return null;
    }

    static public string[] Input_texte_double_long_checkbox(string _Message_a_montrer1, string _Message_a_montrer2, string _Message_a_montrer3, string Titre, string _message_par_dafaut1 = "", string _message_par_dafaut2 = "", bool? _ValeurChkBox = default, int _timout_fenetre = -1, string _valeur_en_cas_d_annulation1 = "idem_message_defaut", string _valeur_en_cas_d_annulation2 = "idem_message_defaut", bool NP_selectionner_le_texte = false)
    {
        return null;
    }

    static public Color Message_Inputbox_Color(string _Message_a_montrer, string Titre, Color _message_par_dafaut = default, string _C_type_inputbox = "Simple", string[] _liste_choix_possibles = null, int _timout_fenetre = -1, string _valeur_en_cas_d_annulation = "idem_message_defaut", bool NP_selectionner_le_texte = false)
    {
        return default;
    }

    static public List<string> Message_Inputbox_multiselect(string _Message_a_montrer, string Titre, bool multiselect, List<string> _liste_des_elements_possibles, List<string> _liste_des_elements_chochees, bool Ajouter_elements_coches_pas_dans_la_liste, List<string> _liste_des_elements_a_mettre_en_rouge = null)
    {
        return null;
    }

    static public void Message_Inputbox_Siagnture(string Txt_Label, string chemin_image)
    {
    }
}
