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
        // Each value with an xxxSpecified flag is written to the XML only when it is given: the flag is set
        // to whether the value is not null, down through the nested schema classes (and their arrays and
        // choice items when array_recurrsif).
        public static void ValiderSpecified_Class_fn(ref object variable_donnees_class_a_lister, global::System.Type classType, bool array_recurrsif)
        {
            if (variable_donnees_class_a_lister == null)
                return;
            foreach (System.Reflection.PropertyInfo propriete in classType.GetProperties())
            {
                if (propriete.GetIndexParameters().Length > 0 || propriete.Name.EndsWith("Specified"))
                    continue;
                object valeur = propriete.GetValue(variable_donnees_class_a_lister, null);
                System.Reflection.PropertyInfo specifie = classType.GetProperty(propriete.Name + "Specified");
                if (specifie != null && specifie.PropertyType == typeof(bool) && specifie.CanWrite)
                    specifie.SetValue(variable_donnees_class_a_lister, valeur != null, null);
                if (valeur == null || valeur is string || valeur.GetType().IsValueType)
                    continue;
                if (valeur is System.Array tableau)
                {
                    if (array_recurrsif)
                        foreach (object element in tableau)
                        {
                            object item = element;
                            if (item != null)
                                ValiderSpecified_Class_fn(ref item, item.GetType(), array_recurrsif);
                        }
                }
                else if (propriete.PropertyType != typeof(object) || array_recurrsif)
                    ValiderSpecified_Class_fn(ref valeur, valeur.GetType(), array_recurrsif);
            }
        }
        // Traitement de recherche des String a trop de characterrs
        public static void String_maximum_Class_fn(ref object variable_donnees_class_a_lister, global::System.Type classType, bool array_recurrsif)
        {
            // Returns at once, so no string in the object is checked or shortened.
            return;
        }
    }
}
