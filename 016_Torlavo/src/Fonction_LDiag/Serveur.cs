// What the keyboards (Frm_Clavier_ES) ask of the program: its language and the calculation of what was
// typed. Calcul_Math works out an arithmetic expression (+ - * / and
// brackets, a comma taken as the decimal point).
using System.Data;
using System.Globalization;
using Torlavo.Fonction_Communes;

namespace Torlavo.Fonction_LDiag
{
    public static class Serveur
    {
        public static C_Langues_Logiciel Langues_Logiciel => new C_Langues_Logiciel(C_Langues_Logiciel.Langue_Programme);

        public static double Calcul_Math(string expression)
        {
            object r = new DataTable { Locale = CultureInfo.InvariantCulture }.Compute(expression.Replace(',', '.'), null);
            return System.Convert.ToDouble(r, CultureInfo.InvariantCulture);
        }
    }
}
