/*
 * Pairs a WinForms control with the name of a database field, with no checks. Either value may be
 * null, and both can be replaced after construction.
 */
using Torlavo.Controles.IA;
using System.Windows.Forms;

namespace Torlavo.Odm
{
    internal class C_Liaison_Composant_Champ_dans_base
    {
        private Control _Composant;
        private string _Nom_Champ_Base;
        public C_Liaison_Composant_Champ_dans_base()
        {
        }
        /// <summary>
        /// Stores the arguments as given; the parameterless constructor leaves both null to be set
        /// later.
        /// </summary>
        public C_Liaison_Composant_Champ_dans_base(Control __Composant, string __Nom_Champ_Base)
        {
            _Composant = __Composant;
            _Nom_Champ_Base = __Nom_Champ_Base;
        }
        public Control Composant
        {
            get
            {
                return _Composant;
            }

            set
            {
                _Composant = value;
            }
        }

        public string Nom_Champ_Base
        {
            get
            {
                return _Nom_Champ_Base;
            }

            set
            {
                _Nom_Champ_Base = value;
            }
        }
    }
}
