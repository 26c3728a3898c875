// Example caller of part 005: builds a 100 m² house heated by a gas condensing boiler, runs the
// DPE calculation and prints its figures. Run: mono build/bin/examples/DpeCalcul/DpeCalcul/DpeCalcul.exe
// With "dpe" it opens 031's DPE window instead, with "hsp" 031's ceiling-height dialog (it prints
// the weighted height when "Sélectionner" is pressed).
using System;
using System.Windows.Forms;
using DPE;
using Torlavo.mDPE;

namespace DpeCalcul
{
    static class Program
    {
        [STAThread]
        static void Main(string[] args)
        {
            if (args.Length > 0 && args[0] == "dpe") { Application.Run(new FrameDPE()); return; }
            if (args.Length > 0 && args[0] == "hsp")
            {
                var f = new Frame00CalculHSP();
                if (f.ShowDialog() == DialogResult.OK) Console.WriteLine("HSP pondérée {0:F2} m", f.HSP_ponderee);
                return;
            }
            // departement is a slot of the climate tables: 1 to 19, then 2A = 20, 2B = 21, 21 to 95 = 22 to 96.
            var b = new batiment { SH = 100, departement = 76, altitude = 35 };
            var e = b.enveloppe;
            e.hsp = 2.5; e.dp_mur = 50; e.dp_plafond = 30; e.dp_plancher = 20; e.dp_baies = 25;
            e.dp_portes = 5; e.dp_PT = 10; e.DR = 40; e.Sse = 10; e.inertie = 1;

            var inst = new installation { id = installation.id_installation.installation_1, nom = "chauffage",
                Sh_chauffee = 100, I0 = 0.9, Re = 0.95, Rd = 0.9, Rr = 0.9 };
            inst.generateur_collection.Add(new generateur { nom = "chaudière", type = generateur.type_generateur.chaudière,
                type_combustion = generateur.combustion.condensation, energie = generateur.energie_generateur.gaz,
                Pn = 24, Rpn = 97, Rpint = 98, Qp0 = 0.1, Tfonc100 = 60, Tfonc30 = 35, regulation = true });
            b.installation_collection.Add(inst);

            b.Run();
            Console.WriteLine("GV  {0:F1} W/K   BV {1:F1} W/K   Bch {2:F0} kWh", e.GV, b.BV, b.Bch);
            Console.WriteLine("Rg  {0:F3}   Ich {1:F3}", inst[0].Rg, inst[0].Ich1);
            Console.WriteLine("Cch {0:F0} kWh (gaz {1:F0}, électricité {2:F0}, fioul {3:F0}, bois {4:F0})",
                b.Cch, b.Cch_gaz, b.Cch_electricite, b.Cch_fioul, b.Cch_bois);
            Console.WriteLine("Cch_ep_m2 {0:F1} kWh/m²", b.Cch_ep_m2);
        }
    }
}
