/*
 * Records one deviation-from-standard check as string fields: a component key, a free-text
 * observation and three answer columns.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_Amiante_Empouss_Ecart_Norme
    {
        private string _id_classement_champs;
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        /// <summary>
        /// ClefComposant links this row to its component only by value; no lookup or check happens
        /// here.
        /// </summary>
        private string _ClefComposant;

        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }
        
        private string _Observation;

        public string Observation
        {
            get { return _Observation; }
            set { _Observation = value; }
        }
        
        /// <summary>
        /// Oui, Non and SO are separate strings; nothing here keeps them mutually exclusive, so a
        /// caller may set several of them or none.
        /// </summary>
        private string _Oui;

        public string Oui
        {
            get { return _Oui; }
            set { _Oui = value; }
        }
        
        private string _Non;

        public string Non
        {
            get { return _Non; }
            set { _Non = value; }
        }
        
        private string _SO;

        public string SO
        {
            get { return _SO; }
            set { _SO = value; }
        }

        
    }
}
