/*
 * Holds two public static lists of C_Liste_des_modules_Formulaires, each created empty at type
 * initialization, shared by every caller and replaceable by any code.
 */
using Torlavo.Fonction_Communes;
using System.Collections.Generic;

namespace Torlavo.Fonction_LDiag;

[global::Microsoft.VisualBasic.CompilerServices.StandardModule()]
public sealed class Mdl_LDiag_Variables
{
    public static List<C_Liste_des_modules_Formulaires> _Liste_des_modules_Formulaires = new List<C_Liste_des_modules_Formulaires>();
    public static List<C_Liste_des_modules_Formulaires> _Liste_des_modules_Formulaires_tread = new List<C_Liste_des_modules_Formulaires>();

}
