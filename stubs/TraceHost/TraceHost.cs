// Stand-in for the trace host that 016's performance window (Frm_Performance) is written for and that no part holds:
// another program's window that hosts the forms it shows (a place per form, with its message box), keeps the trace of
// the procedures run (tab_interne) and records the events. Only the members that Frm_Performance calls, in the global
// namespace where it finds them. The blur of the window behind a form is not drawn.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

public static class Module3
{
    public static class Envoi
    {
        /// <summary>The separator of the trace's lines and of an entry's fields.</summary>
        public static readonly string[] separateur = { Environment.NewLine };

        /// <summary>
        /// The trace of the procedures: one entry a run, "Compteur" its number (from 1) and "Info" its fields
        /// "procedure: duration" separated by separateur.
        /// </summary>
        public static readonly List<Dictionary<string, string>> tab_interne = new List<Dictionary<string, string>>();

        public static float This_font_size;

        private static Control instance;

        /// <summary>The host's panel, in its window, that holds a place for each form it shows.</summary>
        public static Control Instance
        {
            get
            {
                if (instance == null)
                {
                    instance = new Panel { Name = "Instance" };
                    new Form { Text = Utils.Titre_hote }.Controls.Add(instance);
                }
                return instance;
            }
        }

        /// <summary>A line of the server's trace, behind its time (HHmmss): the lines to record.</summary>
        public static string Append_LogTrace_Server(string ligne)
        {
            return DateTime.Now.ToString("HHmmss") + ligne;
        }
    }

    public static class DPE
    {
        /// <summary>Records an event in the program's trace.</summary>
        public static void Fn_Enregistre_Evenement(string evenement, int niveau)
        {
            System.Diagnostics.Trace.WriteLine(evenement, "Niveau " + niveau);
        }
    }

    public static class Magasin
    {
        public static bool Debug_Server_visible;
    }
}

public static class Utils
{
    internal const string Titre_hote = "Trace";

    public static void Set_DataGrid(DataGridView grille)
    {
        grille.AutoResizeColumns();
    }

    /// <summary>Every control of the form, its children's too.</summary>
    public static Control[] Get_ctn_ListControls(Control formulaire)
    {
        return formulaire.Controls.Cast<Control>().SelectMany(c => new[] { c }.Concat(Get_ctn_ListControls(c))).ToArray();
    }

    /// <summary>Takes the controls of that name (and type, when given) off their form and off the list.</summary>
    public static void Delete_ctn_Control(ref Control[] liste, string type, string nom)
    {
        Func<Control, bool> vise = c => c.Name == nom && (type == "" || c.GetType().Name == type);
        foreach (Control c in liste.Where(vise)) c.Parent?.Controls.Remove(c);
        liste = liste.Where(c => !vise(c)).ToArray();
    }

    /// <summary>The form's place in the host (its message box, "MessageGrand" holding "txt_messagebox") and the host's title.</summary>
    public static void Set_Text_Parent(Control formulaire)
    {
        if (!Module3.Envoi.Instance.Controls.ContainsKey(formulaire.Name))
        {
            var place = new Panel { Name = formulaire.Name };
            var message = new Panel { Name = "MessageGrand", Visible = false };
            message.Controls.Add(new TextBox { Name = "txt_messagebox", Multiline = true });
            place.Controls.Add(message);
            Module3.Envoi.Instance.Controls.Add(place);
        }
        Module3.Envoi.Instance.Parent.Text = Titre_hote + " - " + formulaire.Text;
    }

    /// <summary>The host's title back to its own; the form's place goes.</summary>
    public static void Set_Text_Parent_Off(Control formulaire)
    {
        Module3.Envoi.Instance.Controls.RemoveByKey(formulaire.Name);
        Module3.Envoi.Instance.Parent.Text = Titre_hote;
    }

    /// <summary>Shows the form's message box with the text put into it.</summary>
    public static DialogResult Initialise_MessageBox(Control formulaire, MessageBoxButtons boutons)
    {
        string texte = Module3.Envoi.Instance.Controls[formulaire.Name].Controls["MessageGrand"].Controls["txt_messagebox"].Text;
        return MessageBox.Show(texte, formulaire.Text, boutons);
    }

    public static void Font_Size_to_default_ctrl(Control formulaire)
    {
        formulaire.Font = new Font(formulaire.Font.FontFamily, Control.DefaultFont.Size, formulaire.Font.Style);
    }
}

/// <summary>The blur of the window behind a form: not drawn here.</summary>
public static class UpdateBackgrdBlurEffect
{
    public static void SetSnapshot(Form fenetre)
    {
    }

    public static void ResetSnapshot()
    {
    }
}
