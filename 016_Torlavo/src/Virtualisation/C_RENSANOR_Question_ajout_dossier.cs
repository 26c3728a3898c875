/*
 * Groups two question strings and two answer strings behind public properties. Each property is
 * paired with a private underscored field of matching name. All eight accessors are marked
 * NoInlining.
 */
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace Torlavo.Virtualisation
{
    public class C_RENSANOR_Question_ajout_dossier
    {
        /// <summary>
        /// Backing fields, in the same order as the Question_1, Question_2, Reponse_1 and Reponse_2
        /// properties below.
        /// </summary>
        private string _Question_1;
        private string _Question_2;
        private string _Reponse_1;
        private string _Reponse_2;

        public string Question_1
        {                  
            // NoInlining keeps the accessor as its own call frame, so the JIT does not fold it
            // into callers and it shows up in stack traces.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        public string Question_2
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        public string Reponse_1
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        public string Reponse_2
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }
    }
}
