/*
 * Carries one web operator entry, with its identifier, operator name and email address stored as
 * public string fields.
 */
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class C_Liste_Operateur_WEB
    {
        public string Id_WEB;
        public string Nom_Operateur;
        public string email;
    }
}
