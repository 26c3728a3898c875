/*
 * Declares two builders for the XML_Ralbenex dossier export. Both return null, and the second
 * leaves its ref dossier unchanged.
 */
using XML_Ralbenex;

namespace Torlavo.Virtualisation
{
    public class C_Interpo_NotaireRalbenex
    {
        public static DossierDeDiagnostics Creer_Export_XML()
        {
            return null;
        }
        public static DossierDeDiagnostics Creer_Export_XML_tr(ref C__Dossier __VDossier_Administratif)
        {
            return null;
        }
    }
}
