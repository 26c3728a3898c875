/*
 * Exposes two static lists of C_SRU_criteres shared across the program, plus a creation method
 * that does nothing when called.
 */
using System.Collections.Generic;
using System.Data.SQLite;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.Fonctions_Dev.Emissions;
namespace Torlavo.Virtualisation;
public class Liste_SRU_criteres
{
    private static List<C_SRU_criteres> _SRU_criteres;
    public static void Creer_SRU_criteres()
    {
    }
    public static List<C_SRU_criteres> SRU_criteres { get; set; }
    public static List<C_SRU_criteres> SRU_criteres_SansCreation { get; set; }
}
