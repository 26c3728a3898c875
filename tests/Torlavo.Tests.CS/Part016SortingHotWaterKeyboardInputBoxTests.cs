using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_LDiag;
using Torlavo.Virtualisation;
using Xunit;

namespace Torlavo.Tests.Part016
{
    /// <summary>
    /// 016's Fonction_Communes, Fonction_LDiag and Virtualisation, through the program's own code: the sorts of
    /// mail-merge fields and of models, the calculation result of the hot water details, the keyboard's delete
    /// key, and a choice box with a timeout.
    /// </summary>
    public class Part016SortingHotWaterKeyboardInputBoxTests
    {
        [Fact]
        public void Sorting_the_mail_merge_fields_puts_the_custom_ones_first_and_ends()
        {
            var champs = new List<C_Champs_Publipostage>
            {
                new C_Champs_Publipostage { Categories = "Dossier", Titres = "A" },
                new C_Champs_Publipostage { Categories = "Personnalisés", Titres = "P1" },
                new C_Champs_Publipostage { Categories = "Client", Titres = "B" },
            };
            var tri = Task.Run(() => { C_Champs_Publipostage.Trier_Champs(ref champs); });
            Assert.True(tri.Wait(10000), "the sort never ends");
            Assert.Equal(new[] { "P1", "A", "B" }, champs.Select(c => c.Titres));
        }

        [Fact]
        public void The_calculation_result_of_the_hot_water_details_is_saved_and_read_back()
        {
            const string modele = "<XML_Descriptif><Interface><hautFenetre1><Resultat_Calcul_id></Resultat_Calcul_id></hautFenetre1></Interface></XML_Descriptif>";
            string enregistre = C_DPE2020_Ecs_Details.Set_ECSanitaires_details_Class(modele, new C_DPE2020_Ecs_Details { Resultat_Calcul = "1250" });
            Assert.Equal("1250", C_DPE2020_Ecs_Details.Get_ECSanitaires_details_Class(enregistre, null).Resultat_Calcul);
        }

        [Fact]
        public void A_model_without_a_code_does_not_stop_the_models_being_sorted_by_code()
        {
            var modeles = new List<C_Modeles>
            {
                new C_Modeles { Code = "02", Nom = "Rapport" },
                new C_Modeles { Code = null, Nom = "Annexe" },
                new C_Modeles { Code = "01", Nom = "Page de garde" },
            };
            C_Modeles.Trier_Nom_Fichier(ref modeles);
            Assert.Equal(new[] { "Page de garde", "Rapport", "Annexe" }, modeles.Select(m => m.Nom));
        }

        [Fact]
        public void The_keyboard_deletes_one_character_left_of_the_caret_at_each_press()
        {
            using (var clavier = new Frm_Clavier_ES())
            {
                clavier.Show();
                clavier.Txt_Clavier.Text = "abcd";
                clavier.Txt_Clavier.SelectionStart = 3;
                clavier._Btn_CalEff.PerformClick();
                clavier._Btn_CalEff.PerformClick();
                Assert.Equal("ad", clavier.Txt_Clavier.Text);
            }
        }

        [Fact]
        public void A_choice_box_with_a_timeout_is_validated_with_its_default_when_the_time_is_up()
        {
            // Should the box stay open, it is cancelled after 8 s so that the case ends.
            var secours = new Timer { Interval = 8000 };
            secours.Tick += (o, e) =>
            {
                secours.Stop();
                Application.OpenForms.OfType<Input_texte_combo>().FirstOrDefault()?.Btn_Annuler.PerformClick();
            };
            secours.Start();
            string[] choix = { "Maison", "Appartement" };
            string reponse = Inputbox_main.Message_Inputbox("Type de bien ?", "Bien", "Maison", C_type_inputbox.Combo, ref choix, 1, "annulé");
            secours.Stop();
            Assert.Equal("Maison", reponse);
        }

        [Fact]
        public void Sorting_the_photos_orders_them_by_prestation_then_by_work()
        {
            var photos = new List<C_General_Photo>
            {
                new C_General_Photo { Prestation = "Gaz", Ouvrage = "Mur", Partie = "Salon", Description = "Fissure", Photo = "1.jpg" },
                new C_General_Photo { Prestation = "Amiante", Ouvrage = "Sol", Partie = "Salon", Description = "Dalle", Photo = "2.jpg" },
                new C_General_Photo { Prestation = "Amiante", Ouvrage = "Mur", Partie = "Salon", Description = "Enduit", Photo = "3.jpg" },
            };
            C_General_Photo.Trier_Prestation_Photo_Ouvrage(ref photos);
            Assert.Equal(new[] { "3.jpg", "2.jpg", "1.jpg" }, photos.Select(p => p.Photo));
        }

        [Fact]
        public void The_cost_label_of_a_recommendation_adds_hot_water_only_for_its_hot_water_slots()
        {
            Assert.Equal("');' Chauffage", new C_Z_Exp_Handicape_Recommandations_DATA { Data_0 = "x" }.Cout_reco1());
            Assert.Equal("');' Chauffage + ECS", new C_Z_Exp_Handicape_Recommandations_DATA { Data_12 = "x", Data_4 = "y" }.Cout_reco1());
        }
    }
}
