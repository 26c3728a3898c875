/*
 * Defines two plain data holders, each pairing a ref_parties string with a NomParties string, and
 * three static list holders, each keeping one list for the whole process: analyses, conclusion
 * justification strings and non-sampling justifications. Each list holder's list starts null, so
 * its Creer_ method must run before items are added; running it again replaces the list with a new
 * empty one. The plain and _SansCreation properties of a holder read and write the same static
 * field, so a list assigned through either is seen through both. The holders' public constructors
 * set nothing, since all their state is static.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Mutable pair of strings; the parameterless constructor leaves both of them null.
    /// </summary>
    public class C_Amiante_HAP_Analyses
    {
        private string _ref_parties;
        private string _NomParties;

        public C_Amiante_HAP_Analyses()
        {
        }
        /// <summary>
        /// Assigns through the property setters, which store the values as given, null included.
        /// </summary>
        public C_Amiante_HAP_Analyses(string __ref_parties, string __NomParties)
        {
            ref_parties = __ref_parties;
            NomParties = __NomParties;
        }
        public string ref_parties
        {
            get
            {
                return this._ref_parties;
            }

            set
            {
                this._ref_parties = value;
            }
        }
        public string NomParties
        {
            get
            {
                return this._NomParties;
            }

            set
            {
                this._NomParties = value;
            }
        }
    }
    public class Liste_Amiante_HAP_Analyses
    {
        /// <summary>
        /// Shared by every caller in the process and null until Creer_Liste_Amiante_HAP_Analyses or
        /// one of the setters assigns it.
        /// </summary>
        static private List<C_Amiante_HAP_Analyses> _Amiante_HAP_Analyses;
        public Liste_Amiante_HAP_Analyses()
        {
        }

        /// <summary>
        /// Replaces any earlier list, so items added before a second call can no longer be reached
        /// through this holder.
        /// </summary>
        static public void Creer_Liste_Amiante_HAP_Analyses()
        {
            _Amiante_HAP_Analyses = new List<C_Amiante_HAP_Analyses>();

        }

        static public List<C_Amiante_HAP_Analyses> Amiante_HAP_Analyses
        {
            get
            {
                return _Amiante_HAP_Analyses;
            }

            set
            {
                _Amiante_HAP_Analyses = value;
            }
        }
        /// <summary>
        /// Reads and writes the same field as Amiante_HAP_Analyses and never allocates, so it
        /// returns null if no list has been created or assigned yet.
        /// </summary>
        static public List<C_Amiante_HAP_Analyses> Amiante_HAP_Analyses_SansCreation
        {
            get
            {
                return _Amiante_HAP_Analyses;
            }

            set
            {
                _Amiante_HAP_Analyses = value;
            }
        }
    }
    public class Liste_Amiante_justificatif_conclusion_torlavo
    {
        static private List<string> _Amiante_justificatif_conclusion_torlavo;
        public Liste_Amiante_justificatif_conclusion_torlavo()
        {
        }

        /// <summary>
        /// Must run before the getters are used to add strings, because until then the field is
        /// null.
        /// </summary>
        static public void Creer_Liste_Amiante_justificatif_conclusion_torlavo()
        {
            _Amiante_justificatif_conclusion_torlavo = new List<string>();

        }

        static public List<string> Amiante_justificatif_conclusion_torlavo
        {
            get
            {
                return _Amiante_justificatif_conclusion_torlavo;
            }

            set
            {
                _Amiante_justificatif_conclusion_torlavo = value;
            }
        }

        /// <summary>
        /// Gives the same reference as Amiante_justificatif_conclusion_torlavo and never
        /// allocates.
        /// </summary>
        static public List<string> Amiante_justificatif_conclusion_torlavo_SansCreation
        {
            get
            {
                return _Amiante_justificatif_conclusion_torlavo;
            }

            set
            {
                _Amiante_justificatif_conclusion_torlavo = value;
            }
        }
    }
    /// <summary>
    /// Same shape as C_Amiante_HAP_Analyses: two strings, both null when built with the
    /// parameterless constructor.
    /// </summary>
    public class C_Amiante_justificatif_non_prelevement
    {
        private string _ref_parties;
        private string _NomParties;

        public C_Amiante_justificatif_non_prelevement()
        {
        }
        public C_Amiante_justificatif_non_prelevement(string __ref_parties, string __NomParties)
        {
            ref_parties = __ref_parties;
            NomParties = __NomParties;
        }
        public string ref_parties
        {
            get
            {
                return this._ref_parties;
            }

            set
            {
                this._ref_parties = value;
            }
        }
        public string NomParties
        {
            get
            {
                return this._NomParties;
            }

            set
            {
                this._NomParties = value;
            }
        }
    }
    public class Liste_Amiante_justificatif_non_prelevement
    {
        static private List<C_Amiante_justificatif_non_prelevement> _Amiante_justificatif_non_prelevement;
        public Liste_Amiante_justificatif_non_prelevement()
        {
        }

        /// <summary>
        /// Starts a fresh empty list; any later setter call replaces it again.
        /// </summary>
        static public void Creer_Liste_Amiante_justificatif_non_prelevement()
        {
            _Amiante_justificatif_non_prelevement = new List<C_Amiante_justificatif_non_prelevement>();

        }

        static public List<C_Amiante_justificatif_non_prelevement> Amiante_justificatif_non_prelevement
        {
            get
            {
                return _Amiante_justificatif_non_prelevement;
            }

            set
            {
                _Amiante_justificatif_non_prelevement = value;
            }
        }
        /// <summary>
        /// Works on the same field as Amiante_justificatif_non_prelevement, so setting either one
        /// changes what both return.
        /// </summary>
        static public List<C_Amiante_justificatif_non_prelevement> Amiante_justificatif_non_prelevement_SansCreation
        {
            get
            {
                return _Amiante_justificatif_non_prelevement;
            }

            set
            {
                _Amiante_justificatif_non_prelevement = value;
            }
        }
    }
}
