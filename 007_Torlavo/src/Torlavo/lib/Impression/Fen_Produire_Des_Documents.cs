using System.Collections.Generic;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;

namespace Torlavo.lib.Impression
{
    /// <summary>
    /// The window of the documents being produced: it holds the progress control (CtrlMessagesImpression),
    /// three levels down as the control's AnnulerImpression expects (page, panel, control), and starts it
    /// on the documents given.
    /// </summary>
    internal class Fen_Produire_Des_Documents : Form
    {
        internal readonly CtrlMessagesImpression Ctrl_Messages = new CtrlMessagesImpression { Dock = DockStyle.Fill };

        internal Fen_Produire_Des_Documents()
        {
            Text = "Impression";
            ClientSize = new System.Drawing.Size(360, 220);
            var panneau = new Panel { Dock = DockStyle.Fill };
            panneau.Controls.Add(Ctrl_Messages);
            var page = new Panel { Dock = DockStyle.Fill };
            page.Controls.Add(panneau);
            Controls.Add(page);
            Ctrl_Messages.Fenetre_parent = this;
            Mdl_Variables._CtrlMessagesImpression = Ctrl_Messages;
        }

        internal void Produire(List<C_Modeles> _documents)
        {
            Show();
            Ctrl_Messages.Initialiser(_documents);
        }
    }
}
