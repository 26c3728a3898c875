/*
 * Declares a standard module with no members, so it holds no state and runs no code.
 */
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using SollaBex.My.Resources;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_LDiag;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace SollaBex
{
    [StandardModule]
    internal sealed class Mdl_Variables
    {
    }
}
