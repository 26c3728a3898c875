using System;

namespace Torlavo.ExtensionsBasiques.Pppt
{
    /// <summary>
    /// La licence du poste que le client présente au service compagnon sous forme
    /// d'en-têtes : le numéro de série, la demande d'activation, la version et le poste.
    /// </summary>
    public sealed class LicencePoste
    {
        /// <summary>
        /// Each field is sent in its own header: the licence key, the activation request, the
        /// version and the workstation.
        /// </summary>
        private string _numeroSerie;
        private string _demandeActivation;
        private string _version;
        private string _poste;

        /// <summary>
        /// Construit la licence du poste à partir du numéro de série, de la demande d'activation, de la version et du nom de poste.
        /// </summary>
        /// <param name="numeroSerie">Numéro de série de la licence.</param>
        /// <param name="demandeActivation">Demande d'activation du poste.</param>
        /// <param name="version">Version du poste appelant.</param>
        /// <param name="poste">Nom du poste appelant.</param>
        public LicencePoste(string numeroSerie, string demandeActivation, string version, string poste)
        {
            NumeroSerie = numeroSerie;
            DemandeActivation = demandeActivation;
            Version = version;
            Poste = poste;
        }

        /// <summary>
        /// Le numéro de série de la licence
        /// </summary>
        public string NumeroSerie
        {
            get { return _numeroSerie; }
            private set { _numeroSerie = Normalize(value); }
        }

        /// <summary>
        /// La demande d'activation
        /// </summary>
        public string DemandeActivation
        {
            get { return _demandeActivation; }
            private set { _demandeActivation = Normalize(value); }
        }

        /// <summary>
        /// La version du plugin
        /// </summary>
        public string Version
        {
            get { return _version; }
            private set { _version = Normalize(value); }
        }

        /// <summary>
        /// Le nom du poste
        /// </summary>
        public string Poste
        {
            get { return _poste; }
            private set { _poste = Normalize(value); }
        }

        /// <summary>
        /// Vrai si la licence est exploitable.
        /// </summary>
        public bool IsUsable
        {
            // Only a usable licence should be presented to the service: it needs its serial number and
            // its activation request.
            get { return NumeroSerie != "" && DemandeActivation != ""; }
        }

        /// <summary>
        /// Normalise une valeur de la licence.
        /// </summary>
        /// <param name="valeur">Valeur à normaliser.</param>
        private static string Normalize(string valeur)
        {
            // Applied to each licence value before it is stored.
            return valeur == null ? "" : valeur.Trim();
        }
    }
}
