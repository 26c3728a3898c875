using System;

namespace ZalmeRix
{
    /// <summary>
    /// A dossier of this computer (a folder of the clients' base) to be sent to TORLAVO Cloud
    /// (its members are those the synchronisation reads).
    /// </summary>
    internal class C_Dossier_synchro_upload
    {
        public string id;
        public string num_dossier;
        public string chemin;
        /// <summary>UTC, to the second: the newest file of the dossier.</summary>
        public DateTime date_modification;
        public string etat = "";
        public string details = "";
    }

    /// <summary>A dossier of TORLAVO Cloud to be brought onto this computer.</summary>
    internal class C_Dossier_synchro_download
    {
        public string id_web;
        public string num_dossier;
        public DateTime date_modification;
        public string etat = "";
    }

    /// <summary>A dossier as TORLAVO Cloud lists it: its id, number, last change (UTC) and state.</summary>
    public class C_Donnes_Dossier_Limit_Cloud
    {
        public string id_dossier;
        public string num_dossier;
        public DateTime date_modification;
        public string etat;
    }
}
