using System;
using Torlavo.Virtualisation;
using DPE;

namespace Torlavo.mDPE
{
    class C_Calcul_DPE_DLL_Gouv  
    {

        // ---------------------------------
        // Calcul du DPE AVEC LA DLL GOUVERNEMENTALE
        // ---------------------------------

        public static batiment Calcul_DPE_DLL_Gouv(ref C_Calcul_DPE Resultat_Calcul)
        {
                       

            // ==================================================
            // 0 - INSTANTIATION DE LA DLL GOUV
            // ==================================================

            batiment batiment = new batiment();

            // ==================================================
            // 1 - SAISIE DES CARACTERISTIQUES DE L'ENVELOPPE -->
            // ==================================================

                       
            enveloppe enveloppe = Calcul_DPE_DLL_Gouv_Definir_Enveloppe(ref Resultat_Calcul);
            // The envelope is defined on the building before any installation is added. Only shon
            // and shob are filled in (see Calcul_DPE_DLL_Gouv_Definir_Enveloppe).
            batiment.define_enveloppe(enveloppe);

           // ==================================================
            // 4 - SAISIE DES CARACTERISTIQUES DES INSTALLATIONS -->
            // ==================================================

            // Si le donnée est introuvable, la fonction retourne dans le msgbox une liste de DAO_REQUETE_VIDE

            //En chauffage

            int _w_nbInstallationsGroupeCompComplementChauffageGouv = C3rd_pot_trackbar._w_nbInstallationsGroupeCompComplementChauffageGouv;
            
            // The count comes from a static field of C3rd_pot_trackbar, not from the key list's
            // length. The list must hold at least that many entries, or the indexing below fails.
            // A count of 0 or less adds no heating installation.
            if (_w_nbInstallationsGroupeCompComplementChauffageGouv > 0)
            {
                for (int _w_loop = 0; _w_loop < _w_nbInstallationsGroupeCompComplementChauffageGouv; _w_loop++)
                {
                    C_Z_Dossier_DPE_Composants Z_Dossier_DPE_Composants_RS = new C_Z_Dossier_DPE_Composants();
                    // Each component is looked up by its key in the "clef" column, and a fresh
                    // record is used for each pass.
                    Z_Dossier_DPE_Composants_RS.moteurRechercher_Z_Dossier_DPE_Composants(R3rd_ComposantsConsti.Liste_Clef_DPE_Chauffage_Complementaire_Groupe_Installations[_w_loop], "clef");
                    installation installation = C_Calcul_DPE_DLL_Gouv.Calcul_DPE_DLL_Gouv_Definir_Installation(ref Resultat_Calcul, Z_Dossier_DPE_Composants_RS);
                    batiment.add_installation(installation);
                } // Fin de for (int _w_loop
            } // Fin de if (_w_nbInstallationsGroupeCompComplementChauffageGouv > 0)


            //En ECS

            int _w_nbInstallationsGroupeCompECSGouv = C3rd_pot_trackbar._w_nbInstallationsGroupeCompECSGouv;

            // ECS installations are added after the heating ones, so the library receives them in
            // that order. The same count rule as above applies against
            // Liste_Clef_DPE_ECS_Installations.
            if (_w_nbInstallationsGroupeCompECSGouv > 0)
            {
                for (int _w_loop = 0; _w_loop < _w_nbInstallationsGroupeCompECSGouv; _w_loop++)
                {

                    C_Z_Dossier_DPE_Composants Z_Dossier_DPE_Composants_RS = new C_Z_Dossier_DPE_Composants();
                    Z_Dossier_DPE_Composants_RS.moteurRechercher_Z_Dossier_DPE_Composants(R3rd_ComposantsConsti.Liste_Clef_DPE_ECS_Installations[_w_loop], "clef");
                    installation installation = C_Calcul_DPE_DLL_Gouv.Calcul_DPE_DLL_Gouv_Definir_Installation(ref Resultat_Calcul, Z_Dossier_DPE_Composants_RS);
                    batiment.add_installation(installation);
                } // Fin de for (int _w_loop
            } // Fin de if (_w_nbInstallationsGroupeCompECSGouv > 0)


            // The building is only assembled here. The computation runs in
            // Calcul_DPE_DLL_Gouv_Run, which the caller must invoke next.
            return batiment;
        } // Fin de public static batiment Calcul_DPE_DLL_Gouv(ref C_Calcul_DPE Resultat_Calcul)

        // ---------------------------------
        // Appel du calcul GOUV
        // ---------------------------------

        public static void Calcul_DPE_DLL_Gouv_Run(batiment _batiment)
        {
            // ==================================================
            // 1BIS - CALCULS PRELIMINAIRES -->
 

            //1bis - 3 - option mandatory if you plan to use COP or PIVOT coefficients to compute Pint :

            _batiment.set_option("stockage_pivot", "true");

            
            // ==================================================
            // 3 - LANCEMENT DES CALCULS DE DPE section Energie avance -->

            _batiment.define_batiment_reference();

            // This is an exact, case-sensitive string match. Any other Stat_definition, null
            // included, goes to the generic computation() path.
            if (_batiment.Stat_definition == "3CL DPE (DPERG - E+)")
            {
                _batiment.computation_dpe();
            }
            else
            {
                _batiment.computation();
            }

        } // Fin de public static void Calcul_DPE_DLL_Gouv_Run(batiment _batiment)


        // ==========================================
        // 1 - DEFINITION DE L'ENVELOPPE -->

        public static enveloppe Calcul_DPE_DLL_Gouv_Definir_Enveloppe(ref C_Calcul_DPE Resultat_Calcul)
        {
            enveloppe enveloppe = new enveloppe();

            // VOLUME
            if (Convert.ToDouble(Resultat_Calcul.InfoGenerales.shon_surface_ponderee_volume_renseigne) == 0)
            {
                enveloppe.shon = Convert.ToDouble(Resultat_Calcul.InfoGenerales.shon_surface_ponderee);
            }
            else
            {
                enveloppe.shon = Convert.ToDouble(Resultat_Calcul.InfoGenerales.shon_surface_ponderee_volume_renseigne);
            }
            // SURFACE
            enveloppe.shob = Convert.ToDouble(Resultat_Calcul.InfoGenerales.shob);

            return enveloppe;
        }


        // ==========================================
        // 2 - DEFINITION DES INSTALLATIONS -->

        public static installation Calcul_DPE_DLL_Gouv_Definir_Installation(ref C_Calcul_DPE Resultat_Calcul, Torlavo.Virtualisation.C_Z_Dossier_DPE_Composants installation_a_traiter)
        {
            installation installation = new installation();

            //Definition columns
            if (installation_a_traiter.chauffage_ecs_u.StartsWith("01"))
            {
                // Codes 01 and 03 set columns 1–3 to 1, and codes 02 and 04 set them to 2. column4
                // is 3 for 01 and 02, and 1 for 03 and 04.
                installation.column1 = 1;
                installation.column2 = 1;
                installation.column3 = 1;
                installation.column4 = 3;
            }
            else if (installation_a_traiter.chauffage_ecs_u.StartsWith("02"))
            {
                installation.column1 = 2;
                installation.column2 = 2;
                installation.column3 = 2;
                installation.column4 = 3;
            }
            else if (installation_a_traiter.chauffage_ecs_u.StartsWith("03"))
            {
                installation.column1 = 1;
                installation.column2 = 1;
                installation.column3 = 1;
                installation.column4 = 1;
            }
            else if (installation_a_traiter.chauffage_ecs_u.StartsWith("04"))
            {
                installation.column1 = 2;
                installation.column2 = 2;
                installation.column3 = 2;
                installation.column4 = 1;
            }
            //Définitions générales
            installation.Siret_createur_installation = "0123456789";
            installation.Presence_installation_ECS = true;

            // DEFINITION DES GENERATEURS ------------->
            installation.define_generateur(Calcul_DPE_DLL_Gouv_Definir_Generateur(ref Resultat_Calcul, installation_a_traiter));

            // El. GENERATEUR CLIM
            installation.Presence_clim = false;
            // Installation collective
            installation.Installation_collective_ECS = false;
            // Nombre d'équipements
            installation.Nombre_equipements = 1;
            // Valeur du rendement d'émission dans le cas d'un système individuel et réseau de chaleur
            installation.Rendement_emission = 0.94;
            // Equipement commun (ventilation collective)
            installation.Installation_collective_equipement = true;

            // -----------------------
            
            return installation;
        }

        // ==========================================
        // 3 - DEFINITION DES GENERATEURS -->


        public static generateur Calcul_DPE_DLL_Gouv_Definir_Generateur(ref C_Calcul_DPE Resultat_Calcul, Torlavo.Virtualisation.C_Z_Dossier_DPE_Composants installation_a_traiter)
        {
            generateur generateur = new generateur();


            // Définir le rendement ECS en fonction des générateurs

            generateur.rendement = 0.96;

            return generateur;
        }

    }
}
