// Example caller of part 005: builds a 100 m² house heated by a gas condensing boiler, runs the
// DPE calculation and prints its figures. Run: mono build/bin/examples/DpeCalcul/DpeCalcul/DpeCalcul.exe
// With "dpe" it opens 031's DPE window instead, with "hsp" 031's ceiling-height dialog (it prints
// the weighted height when "Sélectionner" is pressed). With "pont TYPE:LINEAIRE:K[:PART%]..." it
// enters the junctions of a thermal-bridge component (types 1 plancher bas, 2 plancher intermédiaire,
// 3 plancher haut, 4 refend, 5 menuiserie - mur), opens the DPE window and its thermal-bridge screen,
// prints the screen's rows, and once "Valider" is pressed and the windows closed, the PSI saved.
using System;
using System.Linq;
using System.Windows.Forms;
using DPE;
using Torlavo.mDPE;
using Torlavo.Virtualisation;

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
            if (args.Length > 0 && args[0] == "pont")
            {
                Configuration.Tables("Composants")["PT1"] = new TableComposant { Clef = "PT1", Type = Configuration.Type_Dessin, Type_Elem = Configuration.Type_Pont, Designation = "Ponts thermiques" };
                foreach (string[] v in args.Skip(1).Select(a => a.Split(':')))
                    Configuration.Data.PontsThermiques.Add(new C_Z_DPE_2020_PontThermiquesManuels { ClefComposant = "PT1", enum_type_liaison_id = v[0],
                        Lineaire = v.ElementAtOrDefault(1), Psi = v.ElementAtOrDefault(2), Pourcentage = v.ElementAtOrDefault(3) });
                var dpe = new FrameDPE();
                dpe.Shown += (s, e) =>
                {
                    ((VIBlend.WinForms.Controls.vTabPage)dpe.btnPont.Parent).Active = true; // the building's tab
                    dpe.btnPont.PerformClick();
                    foreach (DataGridViewRow r in Application.OpenForms.OfType<Frame04Pont>().First().DTGVPonts_thermiques.Rows)
                        Console.WriteLine("{0,-42} {1}", r.Cells[0].Value, r.Cells[1].Value);
                };
                Application.Run(dpe);
                foreach (TableComposant c in Configuration.Data.ListeComposantsSaisis)
                    Console.WriteLine("{0} enregistré : PSI {1}", c.Clef, c.ListeChamps[TableComposant.Champs.T_PSI].Valeur);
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
