using Torlavo.mDPE_2020_ADEME;
using Torlavo.Virtualisation;
using System.Windows.Forms;
using System.Xml.Serialization;
using GemBox.Pdf.Forms;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;
using System;
using System.Runtime.CompilerServices;
using Mdl_DPE_Module_Communs_Calculs_DPE_Zenlanor;

namespace Torlavo.mDPE_2020_ADEME
{
    /// <summary>
    /// VB standard module, so both methods are static and the type is never instantiated.
    /// </summary>
    [global::Microsoft.VisualBasic.CompilerServices.StandardModule]
    public sealed class Mdl_Classes_Analyse
    {
        // Traitement recherche Null
        public static void ValiderSpecified_Class_fn(ref object variable_donnees_class_a_lister, global::System.Type classType, bool array_recurrsif)
        {
            // Returns at once, so the object passed by ref is left as it was.
            return;
        }
        // Traitement de recherche des String a trop de characterrs
        public static void String_maximum_Class_fn(ref object variable_donnees_class_a_lister, global::System.Type classType, bool array_recurrsif)
        {
            // Returns at once, so no string in the object is checked or shortened.
            return;
        }
    }
}
