/*
 * Holds seven string values for one entry behind get/set properties over private fields, with no
 * logic or validation. Oui, Non and SO are independent strings, so nothing here makes them
 * mutually exclusive.
 */
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class C_Z_INFILT_AB_CommentaireEnv
    {
        public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }
        public string ClefEnveloppe { get => _ClefEnveloppe; set => _ClefEnveloppe = value; }
        public string Observation { get => _Observation; set => _Observation = value; }
        public string Oui { get => _Oui; set => _Oui = value; }
        public string Non { get => _Non; set => _Non = value; }
        public string SO { get => _SO; set => _SO = value; }
        /// <summary>
        /// Stored as a string, so comparing values such as "10" and "9" as text puts "10" first.
        /// </summary>
        public string id_classement_champs { get => _id_classement_champs; set => _id_classement_champs = value; }

        private string _ClefComposant;
        private string _ClefEnveloppe;
        private string _Observation;
        private string _Oui;
        private string _Non;
        private string _SO;
        private string _id_classement_champs;

        /// <summary>
        /// Leaves every property null.
        /// </summary>
        public C_Z_INFILT_AB_CommentaireEnv()
        {
        }

        public C_Z_INFILT_AB_CommentaireEnv(C_Z_INFILT_AB_CommentaireEnv _composant, bool changer_clef_compsant)
        {
        }
    }
}
