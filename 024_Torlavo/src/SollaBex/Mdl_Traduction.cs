using System.Runtime.CompilerServices;
using System.Security.Cryptography;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace SollaBex
{
    /// <summary>
    /// Applies the current language to forms; the waiting window calls in here itself.
    /// </summary>
    [StandardModule]
    internal sealed class Mdl_Traduction
    {
        internal static void Traduction_Frm_Patienter(ref Frm_Patienter _Frm)
        {
        }
    }
}
