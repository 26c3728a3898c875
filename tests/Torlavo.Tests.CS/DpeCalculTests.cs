using System;
using DPE;
using Xunit;
using G = DPE.generateur;
using Id = DPE.installation.id_installation;

namespace Torlavo.Tests.DPE005
{
    public class DpeCalculTests
    {
        // A 100 m² house, 2.5 m high, GV 180 W/K, in slot 76 of the climate tables (dept 75: Nref 5100,
        // DHref 55000, Pref 66, winter zone 1, Tbase -5).
        static batiment House(int departement = 76, int altitude = 0)
        {
            var b = new batiment { SH = 100, departement = departement, altitude = altitude };
            var e = b.enveloppe;
            e.hsp = 2.5; e.dp_mur = 50; e.dp_plafond = 30; e.dp_plancher = 20; e.dp_baies = 25;
            e.dp_portes = 5; e.dp_PT = 10; e.DR = 40; e.Sse = 10; e.inertie = 1;
            return b;
        }

        static installation Add(batiment b, Id id, double sh, params G[] gens)
        {
            var i = new installation { id = id, Sh_chauffee = sh, I0 = 0.9, Re = 0.95, Rd = 0.9, Rr = 0.9 };
            foreach (var g in gens) i.generateur_collection.Add(g);
            b.installation_collection.Add(i);
            return i;
        }

        // Efficiencies of 1 and I0 = 1 + 0.1 (G - 1) make INT 1 and Ich = 1 / Rg.
        static installation AddUnit(batiment b, Id id, double sh, params G[] gens)
        {
            var i = Add(b, id, sh, gens);
            i.Re = i.Rd = i.Rr = 1; i.I0 = 1 + 0.1 * (180 / 250.0 - 1);
            return i;
        }

        static G Boiler(G.combustion c = G.combustion.condensation) => new G { nom = "chaudière",
            type = G.type_generateur.chaudière, type_combustion = c, energie = G.energie_generateur.gaz,
            Pn = 24, Rpn = 97, Rpint = 98, Qp0 = 0.1, Tfonc100 = 60, Tfonc30 = 35, regulation = true };

        static G Elec(string nom, double rg, double pn = 5) => new G { nom = nom, type = G.type_generateur.autres,
            energie = G.energie_generateur.electricité, Pn = pn, Rg = rg, Re = 1, Rd = 1, Rr = 1 };

        [Fact]
        public void Run_gives_the_figures_of_a_house_heated_by_a_condensing_boiler()
        {
            var b = House();
            var i = Add(b, Id.installation_1, 100, Boiler());
            b.Run();
            // X = (4.17·100·5100 + 10·66·5100) / (180·55000) = 0.55482; F = (X - X^2.9) / (1 - X^2.9) = 0.45633
            Assert.Equal(180, b.enveloppe.GV, 6);
            Assert.Equal(97.8600, b.BV, 3);            // (1 - F) · GV
            Assert.Equal(5382.30, b.Bch, 1);           // BV · 55000 / 1000
            // Cdimref = 24000 / (180 · 24) = 5.556; Pmfou / (Pmcons + 0.3 Qp0) on the condensing curve
            Assert.Equal(0.91606, i[0].Rg, 4);
            // Ich = 1 / (Rg · 0.95 · 0.9 · 0.9) = 1.41862; INT = 0.9 / (1 + 0.1 · (0.72 - 1)) = 0.92593
            Assert.Equal(7069.86, b.Cch_gaz, 1);
            Assert.Equal(b.Cch_gaz, b.Cch, 6);
            Assert.Equal(70.6986, b.Cch_ep_m2, 3);
        }

        [Fact]
        public void Run_refuses_a_building_without_installation()
        {
            var b = new batiment { SH = 100, departement = 75 };
            b.enveloppe.DR = 10;
            var e = Assert.Throws<ArgumentException>(() => b.Run());
            Assert.Contains("installation", e.Message);
        }

        const string R0 = "installation_collection[0].Reinstallation_collection[0].Rdinstallation_collection[0].Rr";
        const string R1 = "installation_collection[0].generateur_collection[1].Reinstallation_collection[0].generateur_collection[1].Rdinstallation_collection[0].generateur_collection[1].Rr";

        [Theory]
        [InlineData("dp_baies", "dp_baies")]
        [InlineData("SH", "SH")]
        [InlineData("DR", "aRA")]
        [InlineData("hsp", "hsp")]
        [InlineData("I0", "I0")]
        [InlineData("departement", "departement")]
        [InlineData("altitude", "altitude")]
        [InlineData("Sse", "Sse")]
        [InlineData("no generator", "installation_collection[a].generateur_collection")]
        [InlineData("Pn", "installation_collection[a].generateur_collection[i].Pn")]
        [InlineData("Rpn cascade", "installation_collection[0].generateur_collection[0].Rpn")]
        [InlineData("Sh_chauffee", "installation_collection[a].Sh_chauffee")]
        [InlineData("id", "installation_collection[0].id")]
        [InlineData("Rd", R0)]
        [InlineData("Rr backup", R1)]
        [InlineData("Fch", null)]
        [InlineData("Rpint", "Rpint")]
        [InlineData("Tfonc100", "Tfonc100")]
        [InlineData("Tfonc30", "Tfonc30")]
        [InlineData("Qp0", "Qp0")]
        [InlineData("annee_installation", "annee_installation")]
        [InlineData("type", "type_generateur")]
        [InlineData("Pveil", "Pveil")]
        public void Run_refuses_invalid_input(string what, string param)
        {
            var b = House();
            var i = Add(b, Id.installation_3, 100, Boiler(), Elec("insert", 0.8));
            var g = i[0];
            switch (what)
            {
                case "dp_baies": b.enveloppe.dp_baies = -1; break;
                case "SH": b.SH = 0; break;
                case "DR": b.enveloppe.DR = 0; break;
                case "hsp": b.enveloppe.hsp = 0; break;
                case "I0": i.I0 = 0; break;
                case "departement": b.departement = 97; break;
                case "altitude": b.altitude = -1; break;
                case "Sse": b.enveloppe.Sse = -1; break;
                case "no generator": i.generateur_collection = new Comcollections_generateur(); break;
                case "Pn": g.Pn = 0; break;
                case "Rpn cascade": i.gen_dependance = true; i.cascade_priorite = 1; g.Rpn = 0; break;
                case "Sh_chauffee": i.Sh_chauffee = 0; break;
                case "id": i.id = 0; break;
                case "Rd": i.Rd = 0; break;
                case "Rr backup": i[1].Rr = 0; break;
                case "Fch": i.id = Id.installation_6; i.Fch = 1.5; break;
                case "Rpint": g.Rpint = 101; break;
                case "Tfonc100": g.Tfonc100 = -1; break;
                case "Tfonc30": g.Tfonc30 = -1; break;
                case "Qp0": g.Qp0 = -1; break;
                case "annee_installation": g.type = G.type_generateur.générateur_air_chaud_standard; g.annee_installation = 1900; break;
                case "type": g.type = 0; break;
                case "Pveil": g.Pveil = -1; break;
            }
            Assert.Equal(param, Assert.Throws<ArgumentException>(() => b.Run()).ParamName);
        }

        // Generators with Ich 1, 2 and 4; each figure is that generator's Cch (or the solar credit, or the
        // electric backup) over Bch. Fch = 0.4 is read by installations 2 and 6 only.
        [Theory]
        [InlineData(Id.installation_1, 1, 2, 4, 0, 0)]
        [InlineData(Id.installation_2, 0.6, 1.2, 2.4, 2.8, 0)]
        [InlineData(Id.installation_3, 0.75, 0.5, 0, 0, 0)]
        [InlineData(Id.installation_4, 0.9, 0.2, 0, 0, 0)]
        [InlineData(Id.installation_5, 0.675, 0.45, 0.4, 0, 0)]
        [InlineData(Id.installation_6, 0.45, 0.3, 0, 0.5, 0)]
        [InlineData(Id.installation_7, 0.8, 0.4, 0, 0, 0)]
        [InlineData(Id.installation_8, 0.6, 0.3, 1, 0, 0)]
        [InlineData(Id.installation_10, 0.6, 0, 0, 0, 0.4)]
        [InlineData(Id.installation_11, 0.75, 0.5, 0, 0, 0)]
        public void Each_installation_type_shares_the_need_its_own_way(Id id, double c0, double c1, double c2, double solaire, double appoint)
        {
            var b = House();
            var i = AddUnit(b, id, 100, Elec("a", 1), Elec("b", 0.5), Elec("c", 0.25));
            i.Fch = 0.4;
            b.Run();
            Assert.Equal(c0, i[0].Cch / b.Bch, 9);
            Assert.Equal(c1, i[1].Cch / b.Bch, 9);
            Assert.Equal(c2, i[2].Cch / b.Bch, 9);
            Assert.Equal(solaire, b.Cch_solaire / b.Bch, 9);
            Assert.Equal(appoint, b.Cch_appoint_elec / b.Bch, 9);
            Assert.Equal(c0 + c1 + c2 + appoint, b.Cch_electricite / b.Bch, 9);
        }

        [Fact]
        public void The_electric_backups_of_two_installations_add_up()
        {
            var b = House();
            AddUnit(b, Id.installation_10, 50, Elec("a", 1));
            AddUnit(b, Id.installation_10, 50, Elec("b", 1));
            b.Run();
            Assert.Equal(0.4, b.Cch_appoint_elec / b.Bch, 9);
            Assert.Equal(1.0, b.Cch / b.Bch, 9);
        }

        // Slot 16 (Charente, zone 2, C3 0: Bch 3838.13 at any altitude). Base of 1.25 kW, backup with Ich 2.
        // s = aux_ch / nref_zone with X = (14 - 1.25·nref_zone/Bch + 5) / (tmoy + 5); above 800 m zone 2 counts as 1.
        [Theory]
        [InlineData(0, 0.574521)]    // zone 2: tmoy 8.08, nref_zone 33300
        [InlineData(900, 0.136565)]  // zone 1: tmoy 6.58, nref_zone 42030
        public void Installation_9_gives_the_backup_its_share_by_winter_zone(int altitude, double s)
        {
            var b = House(16, altitude);
            var i = AddUnit(b, Id.installation_9, 100, Elec("base", 1, 1.25), Elec("appoint", 0.5));
            b.Run();
            Assert.Equal(3838.13, b.Bch, 2);
            Assert.Equal(1 - s, i[0].Cch / b.Bch, 5);
            Assert.Equal(2 * s, i[1].Cch / b.Bch, 5);
        }

        [Fact]
        public void A_cascade_shares_the_load_by_the_powers_of_its_own_pair()
        {
            var b = House();
            AddUnit(b, Id.installation_1, 50, Elec("radiateurs", 1));
            var first = Boiler(G.combustion.standard); first.nom = "g1"; first.Pn = 1.08;   // 0.25 · GV · 24 K
            var second = Boiler(G.combustion.standard); second.nom = "g2"; second.Pn = 3.24; // 0.75 · GV · 24 K
            var i = Add(b, Id.installation_1, 50, first, second);
            i.gen_dependance = true; i.cascade_priorite = 1;
            b.Run();
            // Load rates 0.05 … 0.85 (Cdimref 1): the first takes min(0.25, rate) of each, weighted.
            Assert.Equal(0.793070, first.Part_Efchauf, 5);
            Assert.Equal(0.206930, second.Part_Efchauf, 5);
        }

        // The house's boiler replaced by each other kind of generator (24 kW): Rg from its loss curve.
        [Theory]
        [InlineData(G.type_generateur.chaudière, G.combustion.standard, 0.754961)]
        [InlineData(G.type_generateur.chaudière, G.combustion.basse_temperature, 0.779118)]
        [InlineData(G.type_generateur.générateur_air_chaud_standard, G.combustion.standard, 0.664769)]
        [InlineData(G.type_generateur.radiateurs_gaz, G.combustion.standard, 0.833802)]
        [InlineData(G.type_generateur.chaudière_bois, G.combustion.standard, 0.553838)]
        public void Each_generator_type_has_its_generation_efficiency(G.type_generateur type, G.combustion c, double rg)
        {
            var b = House();
            var g = Boiler(c);
            g.type = type; g.annee_installation = 2010; g.classe_chaudiere_bois = G.classe_bois.classe_3;
            g.Rpn = 90; g.Rpint = 88; g.Qp0 = 0.2; g.Tfonc100 = 70; g.Tfonc30 = 50;
            g.regulation = c == G.combustion.basse_temperature;
            Add(b, Id.installation_1, 100, g);
            b.Run();
            Assert.Equal(rg, g.Rg, 5);
        }
    }
}
