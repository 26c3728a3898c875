/*
 * Wraps a list of CReponseActualite items; data starts null until assigned.
 */
using System.Collections.Generic;

namespace Torlavo.Fonction_Communes
{
    public class ActualiteContainer
    {
        public List<CReponseActualite> data { get; set; } = null;
    }
}
