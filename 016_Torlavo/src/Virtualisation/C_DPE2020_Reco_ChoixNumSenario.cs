/*
 * Exposes twelve public string properties that keep no state: each getter returns null and each
 * setter discards the value it is given, so anything written to a property is never read back.
 */
using Microsoft.VisualBasic;
using System.Windows.Forms;
using VB = global::Microsoft.VisualBasic;
using Torlavo;

namespace Torlavo.Virtualisation
{
    public class C_DPE2020_Reco_ChoixNumSenario
    {

        private string _Menuiserie_Changement;

        private string _Paroies_ITE;

        private string _Paroies_ITI;

        private string _Systeme_Isolation;

        private string _Systeme_Changement_Condentation;

        private string _Systeme_Changement_PAC;

        private string _Systeme_Changement_ChEauThermodynamique;

        private string _Systeme_Changement_ECS_Solaire;

        private string _Clim_Changement_Systeme;

        private string _Ventilation_VMC_Double_Flux;

        private string _Ventilation_VMC_Hygro_B;

        private string _Ventilation_VMC_Hygro_A;

        /// <summary>
        /// Takes no arguments and assigns nothing, so every private string field starts out as
        /// null.
        /// </summary>
        public C_DPE2020_Reco_ChoixNumSenario()
        {
        }

        public string Menuiserie_Changement
        {
            get
            {
                // The default for string is null, so any caller reading this property gets null,
                // even right after assigning it a value.
                return default;
            }
            // The incoming value is neither stored nor checked, so assigning null, an empty string
            // or any text all have the same effect.
            set
            {
            }
        }

        public string Paroies_ITE
        {
            get
            {
                return default;
            }
            set
            {
            }
        }

        public string Paroies_ITI
        {
            get
            {
                return default;
            }
            set
            {
            }
        }

        public string Systeme_Isolation
        {
            get
            {
                return default;
            }
            set
            {
            }
        }

        public string Systeme_Changement_Condentation
        {
            get
            {
                return default;
            }
            set
            {
            }
        }

        public string Systeme_Changement_PAC
        {
            get
            {
                // As with the other getters, this returns null whatever was last assigned, so
                // callers must allow for a null result.
                return default;
            }
            set
            {
            }
        }

        public string Systeme_Changement_ChEauThermodynamique
        {
            get
            {
                return default;
            }
            set
            {
            }
        }

        public string Systeme_Changement_ECS_Solaire
        {
            get
            {
                return default;
            }
            set
            {
            }
        }

        public string Clim_Changement_Systeme
        {
            get
            {
                return default;
            }
            set
            {
            }
        }

        public string Ventilation_VMC_Double_Flux
        {
            get
            {
                return default;
            }
            set
            {
            }
        }

        public string Ventilation_VMC_Hygro_B
        {
            get
            {
                return default;
            }
            set
            {
            }
        }

        public string Ventilation_VMC_Hygro_A
        {
            get
            {
                // Returns null in every case, matching all the other getters in the class.
                return default;
            }
            // Discards the assigned value like every other setter here, so a set followed by a get
            // still yields null.
            set
            {
            }
        }
    }
}
