using System.Net.Http;
using System.Net.Http.Headers;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Newtonsoft.Json;

namespace SollaBex
{
    /// <summary>
    /// Holds the cloud folder step, which receives a folder link and a transfer reason.
    /// </summary>
    [StandardModule]
    internal sealed class Mdl_Gestion_dossier
    {
        internal static string Main_Gestion_Dossier_cloud(string _URL_dossier, string raison_transfert)
        {
            return null;
        }
    }
}
