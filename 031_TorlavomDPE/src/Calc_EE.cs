using System.Globalization;
using System.Linq;
using Torlavo.mDPE;

namespace Torlavo.Data
{
    // The thermal-bridge calculation of the component configuration, which Frame04Pont calls: the
    // loss of a thermal-bridge component is the sum over its junctions (C_Z_DPE_2020_PontThermiquesManuels
    // of its key) of k · L · share, by the five junction types of the 3CL method (enum_type_liaison_id 1
    // to 5, the five lists of C_Pont_Thermique_Calcul).
    internal static class Calc_EE
    {
        /// <summary>
        /// U: the loss (W/K); K: the mean PSI (W/(m·K)), loss over linear. The eight texts are the rows of
        /// the screen: the linear (m), the loss of each junction type (W/K), the loss and the PSI; a
        /// linear or PSI that is not given is ResultMdpe.np. A junction without its linear or k, or of
        /// no known type, leaves the PSI not given. Without the option, the floor–wall (1) and
        /// partition–wall (4) junctions are left out.
        /// </summary>
        internal static void Calc_Pont_thermique(DonneesComposants data, string clef, bool option_Sol_Mur_Refend, out double U, out double K,
            out string Msg1, out string Msg2, out string Msg3, out string Msg4, out string Msg5, out string Msg6, out string Msg7, out string Msg8)
        {
            double[] deperdition = new double[5];
            double lineaire = 0;
            bool manque = false;
            foreach (var jonction in data.PontsThermiques.Where(p => p.ClefComposant == clef))
            {
                int.TryParse(jonction.enum_type_liaison_id, out int type);
                if (!option_Sol_Mur_Refend && (type == 1 || type == 4)) continue;
                if (type < 1 || type > 5 || !Nombre(jonction.Lineaire, out double l) || !Nombre(jonction.Psi, out double k)) { manque = true; continue; }
                double part = Nombre(jonction.Pourcentage, out double p) ? p / 100 : 1;
                lineaire += l;
                deperdition[type - 1] += k * l * part;
            }
            U = deperdition.Sum();
            K = lineaire > 0 && !manque ? U / lineaire : ResultMdpe.np;
            string Texte(double v) => System.Math.Round(v, 3).ToString(CultureInfo.CurrentCulture);
            Msg1 = Texte(lineaire > 0 ? lineaire : ResultMdpe.np);
            Msg2 = Texte(deperdition[0]); Msg3 = Texte(deperdition[1]); Msg4 = Texte(deperdition[2]);
            Msg5 = Texte(deperdition[3]); Msg6 = Texte(deperdition[4]);
            Msg7 = Texte(U);
            Msg8 = Texte(K);
        }

        /// <summary>A number of the dossier, with a decimal point or comma.</summary>
        private static bool Nombre(string texte, out double valeur) =>
            double.TryParse((texte ?? "").Replace(',', '.'), NumberStyles.Float, CultureInfo.InvariantCulture, out valeur);
    }
}
