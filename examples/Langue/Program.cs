// Example caller of 016's language change window (Frm_Changer_Langue, which no program of the suite opens):
// the language and the country checked, once "Sélectionner" is pressed, become the program's and the window shows
// its texts in that language; the choice is printed when the window closes.
// Run: xvfb-run -a mono build/bin/examples/Langue/Langue/LangueExemple.exe
using System;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_LDiag;

namespace LangueExemple
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            using (var fenetre = new Frm_Changer_Langue())
                fenetre.ShowDialog();
            Console.WriteLine("Langue : {0}, pays : {1}", C_Langues_Logiciel.Langue_Programme, C_Langues_Logiciel.Pays_Programme);
        }
    }
}
