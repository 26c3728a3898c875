using System;
using Torlavo.Virtualisation;

namespace Torlavo.mDPE
{
    class C_Constantes_DPE
    {
        /// <summary>
        /// The floor U value comes from the "Plancher isolé" row and is not filtered by year;
        /// variable_annee is only recorded alongside the result in Resultat_Calcul.
        /// </summary>
        public static double Determination_U_plancher_isolation_annee(string variable_annee, ref C_Calcul_DPE Resultat_Calcul)
        {
            // plancher
            double v_U;
            V_PT_Deperdition _V_PT_Deperdition;
            _V_PT_Deperdition = new V_PT_Deperdition();
            _V_PT_Deperdition.WhereAndFields("codte");
            _V_PT_Deperdition.AddWhere(Liaison.eOperateurSql.Est_egal, "isolation", "Plancher isolé", "texte");
            v_U = _V_PT_Deperdition.FirstValueAsDouble();

            // Both the U value and the year are written back through the ref parameter so the
            // calculation detail can show where the value came from.
            Resultat_Calcul.detail_U_plancher_Annee_U_plancher = v_U;
            Resultat_Calcul.detail_U_plancher_Annee_Isolation_plancher = variable_annee;
            return v_U;
        }
        /// <summary>
        /// Picks the ground-floor row from the 2*S/P band and the construction year. The bands are
        /// half-open, so 1.5 falls into "1.5≤2*S/P &lt; 2" and anything from 3 upwards falls into
        /// the last band.
        /// </summary>
        public static double Determination_U_plancher_terre_plein(double variable_2S_P, string annee_a_prendre_en_compte)
        {
            double v_U;
            // ajout 21 juillet 2010

            V_PT_Deperdition _V_PT_Deperdition;
            _V_PT_Deperdition = new V_PT_Deperdition();
            // 2*S/P inférieur 1
            if (variable_2S_P < 1)
            {
                // Each branch differs only in the "isolation" label, which must match the table
                // text exactly, including the ≤ character and the "(2)" marker.
                _V_PT_Deperdition.WhereAndFieldsVersion13();
                _V_PT_Deperdition.AddWhere(Liaison.eOperateurSql.Est_egal, "isolation", "Terre-plein non isolé (2) 2*S/P < 1", "texte");
                _V_PT_Deperdition.AddWhereYear(Liaison.eOperateurSql.Est_dans_la_plage_calendaire, "annee_construction", annee_a_prendre_en_compte, "texte");
            }
            else if (variable_2S_P < 1.5)
            {
                _V_PT_Deperdition.WhereAndFieldsVersion13();
                _V_PT_Deperdition.AddWhere(Liaison.eOperateurSql.Est_egal, "isolation", "Terre-plein non isolé (2) 1≤2*S/P < 1.5", "texte");
                _V_PT_Deperdition.AddWhereYear(Liaison.eOperateurSql.Est_dans_la_plage_calendaire, "annee_construction", annee_a_prendre_en_compte, "texte");
            }
            else if (variable_2S_P < 2)
            {
                _V_PT_Deperdition.WhereAndFieldsVersion13();
                _V_PT_Deperdition.AddWhere(Liaison.eOperateurSql.Est_egal, "isolation", "Terre-plein non isolé (2) 1.5≤2*S/P < 2", "texte");
                _V_PT_Deperdition.AddWhereYear(Liaison.eOperateurSql.Est_dans_la_plage_calendaire, "annee_construction", annee_a_prendre_en_compte, "texte");
            }
            else if (variable_2S_P < 2.5)
            {
                _V_PT_Deperdition.WhereAndFieldsVersion13();
                _V_PT_Deperdition.AddWhere(Liaison.eOperateurSql.Est_egal, "isolation", "Terre-plein non isolé (2) 2≤2*S/P < 2.5", "texte");
                _V_PT_Deperdition.AddWhereYear(Liaison.eOperateurSql.Est_dans_la_plage_calendaire, "annee_construction", annee_a_prendre_en_compte, "texte");
            }
            else if (variable_2S_P < 3)
            {
                _V_PT_Deperdition.WhereAndFieldsVersion13();
                _V_PT_Deperdition.AddWhere(Liaison.eOperateurSql.Est_egal, "isolation", "Terre-plein non isolé (2) 2.5≤2*S/P < 3", "texte");
                _V_PT_Deperdition.AddWhereYear(Liaison.eOperateurSql.Est_dans_la_plage_calendaire, "annee_construction", annee_a_prendre_en_compte, "texte");
            }
            else
            {
                _V_PT_Deperdition.WhereAndFieldsVersion13();
                _V_PT_Deperdition.AddWhere(Liaison.eOperateurSql.Est_egal, "isolation", "Terre-plein non isolé (2) 3≤2*S/P", "texte");
                _V_PT_Deperdition.AddWhereYear(Liaison.eOperateurSql.Est_dans_la_plage_calendaire, "annee_construction", annee_a_prendre_en_compte, "texte");
            }
            // If no row matches the band and year, the result depends on what FirstValueAsDouble
            // returns for an empty result.
            v_U = _V_PT_Deperdition.FirstValueAsDouble();

            return v_U;

        }

        /// <summary>
        /// Used when floor insulation is unknown. The query field set depends on whether the
        /// insulation year is also unknown, and the year filter is a starts-with match on
        /// annee_isolation.
        /// </summary>
        public static double Determination_U_plancher_inconnu(string imposer_annee_differente_construction, ref C_Calcul_DPE Resultat_Calcul, bool annee_isolation_inconnue)
        {
            // plancher
            V_PT_Deperdition _v_PT_Deperdition = new V_PT_Deperdition();
            double v_U;
            // inconnu
            _v_PT_Deperdition = new V_PT_Deperdition();
            if (annee_isolation_inconnue == true)
            {
                _v_PT_Deperdition.WhereAndFieldsVersion13();
            }
            else
            {
                _v_PT_Deperdition.WhereAndFields("codte");
            }
            _v_PT_Deperdition.AddWhere(Liaison.eOperateurSql.Est_egal, "isolation", "Inconnue", "texte");
            // Null and empty both fall back to the building year held in Resultat_Calcul.annee;
            // any other value replaces it.
            if (imposer_annee_differente_construction == "" || imposer_annee_differente_construction == null)
            {
                _v_PT_Deperdition.AddWhereAnnee(Liaison.eOperateurSql.Commence_par, "annee_isolation", Resultat_Calcul.annee, "texte");
            }
            else
            {
                _v_PT_Deperdition.AddWhereAnnee(Liaison.eOperateurSql.Commence_par, "annee_isolation", imposer_annee_differente_construction, "texte");
            }
            v_U = _v_PT_Deperdition.FirstValueAsDouble();
            // The query object itself is kept so the detail screen can show which row was used;
            // later wall and ceiling lookups overwrite the same field.
            Resultat_Calcul.detail_PT_Deperdition = _v_PT_Deperdition;
            return v_U;
        }

        /// <summary>
        /// Insulated-wall lookup, filtered by a starts-with match on the insulation year. It falls
        /// back to Resultat_Calcul.annee when no override year is given.
        /// </summary>
        public static double Determination_U_mur_isolation_annee(string imposer_annee_differente_construction, ref C_Calcul_DPE Resultat_Calcul)
        {
            double v_U;
            // maçonnerie
            V_PT_Deperdition _v_PT_Deperdition = new V_PT_Deperdition();
            _v_PT_Deperdition.WhereAndFields("codte");
            _v_PT_Deperdition.AddWhere(Liaison.eOperateurSql.Est_egal, "isolation", "Mur isolé", "texte");
            if (imposer_annee_differente_construction == "" || imposer_annee_differente_construction == null)
            {
                _v_PT_Deperdition.AddWhereAnnee(Liaison.eOperateurSql.Commence_par, "annee_isolation", Resultat_Calcul.annee, "texte");
            }
            else
            {
                _v_PT_Deperdition.AddWhereAnnee(Liaison.eOperateurSql.Commence_par, "annee_isolation", imposer_annee_differente_construction, "texte");
            }
            v_U = _v_PT_Deperdition.FirstValueAsDouble();
            Resultat_Calcul.detail_PT_Deperdition = _v_PT_Deperdition;
            return v_U;
        }

        /// <summary>
        /// Same pattern as the unknown-floor lookup, but it is stored in detail_PT_Deperdition;
        /// whichever lookup runs last leaves its query there.
        /// </summary>
        public static double Determination_U_mur_inconnu(string imposer_annee_differente_construction, ref C_Calcul_DPE Resultat_Calcul, bool annee_isolation_inconnue)
        {
            double v_U;
            V_PT_Deperdition _v_PT_Deperdition = new V_PT_Deperdition();

            // inconnu
            _v_PT_Deperdition = new V_PT_Deperdition();
            if (annee_isolation_inconnue == true)
            {
                _v_PT_Deperdition.WhereAndFieldsVersion13();
            }
            else
            {
                _v_PT_Deperdition.WhereAndFields("codte");
            }
            _v_PT_Deperdition.AddWhere(Liaison.eOperateurSql.Est_egal, "isolation", "Inconnue", "texte");
            if (imposer_annee_differente_construction == "" || imposer_annee_differente_construction == null)
            {
                _v_PT_Deperdition.AddWhereAnnee(Liaison.eOperateurSql.Commence_par, "annee_isolation", Resultat_Calcul.annee, "texte");
            }
            else
            {
                _v_PT_Deperdition.AddWhereAnnee(Liaison.eOperateurSql.Commence_par, "annee_isolation", imposer_annee_differente_construction, "texte");
            }
            v_U = _v_PT_Deperdition.FirstValueAsDouble();
            Resultat_Calcul.detail_PT_Deperdition = _v_PT_Deperdition;
            return v_U;
        }

        /// <summary>
        /// For ceilings the caller passes the exact "isolation" label in variable, so it must match
        /// the table text.
        /// </summary>
        public static double Determination_U_plafond_isolation_annee(string variable, string imposer_annee_differente_construction, ref C_Calcul_DPE Resultat_Calcul)
        {
            double v_U;
            V_PT_Deperdition _v_PT_Deperdition = new V_PT_Deperdition();

            _v_PT_Deperdition.WhereAndFieldsVersion13();
            _v_PT_Deperdition.AddWhere(Liaison.eOperateurSql.Est_egal, "isolation", variable, "texte");
            if (imposer_annee_differente_construction == "" || imposer_annee_differente_construction == null)
            {
                _v_PT_Deperdition.AddWhereAnnee(Liaison.eOperateurSql.Commence_par, "annee_isolation", Resultat_Calcul.annee, "texte");
            }
            else
            {
                _v_PT_Deperdition.AddWhereAnnee(Liaison.eOperateurSql.Commence_par, "annee_isolation", imposer_annee_differente_construction, "texte");
            }
            v_U = _v_PT_Deperdition.FirstValueAsDouble();
            Resultat_Calcul.detail_PT_Deperdition = _v_PT_Deperdition;
            return v_U;
        }

        /// <summary>
        /// variable "3" selects the "Comble non perdu" attic type; every other value, including
        /// null, selects "Comble perdu".
        /// </summary>
        public static double Determination_U_plafond_inconnu(string variable, string imposer_annee_differente_construction, ref C_Calcul_DPE Resultat_Calcul, bool annee_isolation_inconnue)
        {
            // plafond
            double v_U;
            V_PT_Deperdition _v_PT_Deperdition = new V_PT_Deperdition();

            // inconnu
            _v_PT_Deperdition = new V_PT_Deperdition();
            if (annee_isolation_inconnue == true)
            {
                _v_PT_Deperdition.WhereAndFieldsVersion13();
            }
            else
            {
                _v_PT_Deperdition.WhereAndFields("codte");
            }
            _v_PT_Deperdition.AddWhere(Liaison.eOperateurSql.Est_egal, "isolation", "Inconnue", "texte");
            // This is a string comparison, so "3" with spaces or as a number written differently
            // falls into the "Comble perdu" branch.
            if (variable == "3")
            {
                _v_PT_Deperdition.AddWhere(Liaison.eOperateurSql.Est_egal, "type_comble", "Comble non perdu", "texte");

            }
            else
            {
                _v_PT_Deperdition.AddWhere(Liaison.eOperateurSql.Est_egal, "type_comble", "Comble perdu", "texte");
            }
            if (imposer_annee_differente_construction == "" || imposer_annee_differente_construction == null)
            {
                _v_PT_Deperdition.AddWhereAnnee(Liaison.eOperateurSql.Commence_par, "annee_isolation", Resultat_Calcul.annee, "texte");
            }
            else
            {
                _v_PT_Deperdition.AddWhereAnnee(Liaison.eOperateurSql.Commence_par, "annee_isolation", imposer_annee_differente_construction, "texte");
            }
            v_U = _v_PT_Deperdition.FirstValueAsDouble();
            Resultat_Calcul.detail_PT_Deperdition = _v_PT_Deperdition;
            return v_U;

        }
        //Facteur de conversion(étape 1)
        //FC(EL et ES) = 1 x PCI(EL)
        //FC(GN) = PCS(GN) x Zs x Z0/(PCI(GN) x 1013.25 x 0.994)
        //Avec : Z0 =288.15 K, Zs = 273.15 K, PCI en kWh PCS en kWh
        public static double Calculer_PCS(double Valeur_a_Convertir_PCI, string type_energie)
        {
            // Electricity, wood and any energy type not listed pass through unchanged (factor 1).
            // Only the gas types are rescaled.
            double FC;
            double PCS;
            //FC(EL et ES) = 1 x PCI(EL)= PCI
            if ((type_energie == "Electricité") || (type_energie == "Electricité - CPL"))
            {
                FC = 1 * Valeur_a_Convertir_PCI;
                PCS = FC;
            }
            else if (type_energie == "Bois (ou biomasse)")
            {
                FC = 1 * Valeur_a_Convertir_PCI;
                PCS = FC;
            }
            else if ((type_energie == "Gaz naturel") || (type_energie == "GPL (butane, propane…)"))
            {
                //PCI(GN) en kWh/kg , détermination par calcul avec le taux d'humidité de l'air à 50%, la température de l'air de 20°C et la température du gaz à15°C.
                if (type_energie == "Gaz naturel")
                {
                    // Here this constant is 3000 / (288.15 × 1013.25 × 0.994) ≈ 0.01034.
                    double PCI_Gaz_Naturel = 15 * 200 / (288.15 * 1013.25 * 0.994);
                    //FC(GN) = PCS(GN) x Zs x Z0/(PCI(GN) x Pa x Pr)
                    FC = Valeur_a_Convertir_PCI * 273.15 * 288.15 / (PCI_Gaz_Naturel * 1013.25 * 0.994);
                    // (étape 2)
                    // PCS pour le GN (Gaz naturel)) = FC(GN) x PCI(GN)
                    PCS = FC * PCI_Gaz_Naturel;
                }
                else
                {
                    // PCI pour le GPL (butane, propane…) = 600k Wh

                    //PCI pour le GN (Gaz naturel)) =  200k Wh

                    double PCI_GPL = 600 * 200 / (288.15 * 1013.25 * 0.994);
                    double PCI_Gaz_Naturel = 15 * 200 / (288.15 * 1013.25 * 0.994);


                    // This is an exact floating-point equality, so it is true only when the input
                    // is exactly one of the two computed constants.
                    if ((Valeur_a_Convertir_PCI == PCI_GPL) || (Valeur_a_Convertir_PCI == PCI_Gaz_Naturel))
                    {
                        // In this branch the input cancels, so FC ≈ 78.1 whatever the input is,
                        // and PCS ≈ 78.1 × input.
                        FC = Valeur_a_Convertir_PCI * 273.15 * 288.15 / (Valeur_a_Convertir_PCI * 1013.25 * 0.994);
                        PCS = FC * Valeur_a_Convertir_PCI;
                    }
                    else
                    {
                        //PCI(GN) en kWh/kg , détermination par calcul avec le taux d'humidité de l'air à 50%, la température de l'air de 20°C et la température du gaz à15°C.
                        double PCI_Calcul = Valeur_a_Convertir_PCI * 200 / (288.15 * 1013.25 * 0.994);
                        //FC(GN) = PCS(GN) x Zs x Z0/(PCI(GN) x Pa x Pr)
                        FC = Valeur_a_Convertir_PCI * 273.15 * 288.15 / (PCI_Calcul * 1013.25 * 0.994);
                        // (étape 2)
                        // PCS pour le GN (Gaz naturel)) = FC(GN) x PCI(GN)
                        PCS = FC * PCI_Calcul;
                    }
                }
            }
            else
            {

                FC = Valeur_a_Convertir_PCI * 1;
                PCS = FC;
            }

            return PCS;

        }


        /// <summary>
        /// This mirrors Calculer_PCS. Non-gas types pass through unchanged.
        /// </summary>
        public static double Calculer_PCI(double Valeur_a_Convertir_PCS, string type_energie)
        {
            double PCI;
            double FC;
            //FC(EL et ES) = 1 x PCI(EL)= PCI
            if ((type_energie == "Electricité") || (type_energie == "Electricité - CPL"))
            {
                FC = 1.0 * Valeur_a_Convertir_PCS;
                PCI = FC;
            }
            else if (type_energie == "Bois (ou biomasse)")
            {
                FC = 1.0 * Valeur_a_Convertir_PCS;
                PCI = FC;
            }
            else if ((type_energie == "Gaz naturel") || (type_energie == "GPL (butane, propane…)"))
            {
                //PCI(GN) en kWh/kg , détermination par calcul avec le taux d'humidité de l'air à 50%, la température de l'air de 20°C et la température du gaz à15°C.
                if (type_energie == "Gaz naturel")
                {
                    double PCI_Gaz_Naturel = 15.0 * 200.0 / (288.15 * 1013.25 * 0.994);
                    //FC(GN) = PCS(GN) x Zs x Z0/(PCI(GN) x 1013.25 x 0.994)
                    FC = Valeur_a_Convertir_PCS * 273.15 * 288.15 / (PCI_Gaz_Naturel * 1013.25 * 0.994);
                    // (étape 2)
                    // PCS pour le GN (Gaz naturel)) = FC(GN) x PCI(GN)
                    PCI = FC * PCI_Gaz_Naturel;
                }
                else
                {
                    // PCI pour le GPL (butane, propane…) = 600k Wh

                    //PCI pour le GN (Gaz naturel)) =  200k Wh

                    double PCI_GPL = 600.0 * 200.0 / (288.15 * 1013.25 * 0.994);
                    double PCI_Gaz_Naturel = 15.0 * 200.0 / (288.15 * 1013.25 * 0.994);


                    if ((Valeur_a_Convertir_PCS == PCI_GPL) || (Valeur_a_Convertir_PCS == PCI_Gaz_Naturel))
                    {
                        FC = Valeur_a_Convertir_PCS * 273.15 * 288.15 / (Valeur_a_Convertir_PCS * 1013.25 * 0.994);
                        PCI = FC * Valeur_a_Convertir_PCS;
                    }
                    else
                    {
                        //PCI(GN) en kWh/kg , détermination par calcul avec le taux d'humidité de l'air à 50%, la température de l'air de 20°C et la température du gaz à15°C.
                        double PCI_Calcul = Valeur_a_Convertir_PCS * 200.0 / (288.15 * 1013.25 * 0.994);
                        //FC(GN) = PCS(GN) x Zs x Z0/(PCI(GN) x 1013.25 x 0.994)
                        FC = Valeur_a_Convertir_PCS * 273.15 * 288.15 / (PCI_Calcul * 1013.25 * 0.994);
                        // (étape 2)
                        // PCS pour le GN (Gaz naturel)) = FC(GN) x PCI(GN)
                        PCI = FC * PCI_Calcul;
                    }
                }
            }
            else
            {

                FC = Valeur_a_Convertir_PCS * 1.0;
                PCI = FC;
            }
            return PCI;
        }

        /// <summary>
        /// Primary-energy factor: 2.58 for "Electricité" only; "Electricité - CPL" falls to the
        /// default factor 1. Wood and coal use 0.6.
        /// </summary>
        public static double Calculer_EP(double Valeur_a_Convertir_PCI, string type_energie)
        {
            double PCI;

            // (étape 3)
            //ES = 2.58 x PCI(ES)
            //EL = 2.58 x PCI(EL)
            // Esbois = 0.6 x PCI(Es)dans ce cas, le PCI est exprimé en Wh/kg et l’Es en Wh/ kg
            if (type_energie == "Electricité")
            {
                PCI = 2.58 * Valeur_a_Convertir_PCI;

            }
            else if ((type_energie == "Bois (ou biomasse)") || (type_energie == "Charbon"))
            {
                PCI = 0.6 * Valeur_a_Convertir_PCI;
            }
            else
            {
                PCI = 1.0 * Valeur_a_Convertir_PCI;
            }

            return PCI;

        }


        /// <summary>
        /// Emission factors are per kWh. Unknown energy names take the natural-gas factor 0.234.
        /// Example: 1000 kWh of fuel oil gives 324.
        /// </summary>
        public static double Calculer_CO2_Chauffage(double Valeur_a_Convertir, string type_energie, string releve_facture_calcul_type, double Coeff_CO2_Reseau_de_chaleur)
        {
            double _Coeff_CO2;


            switch (type_energie)
            {
                case "Gaz naturel":
                    _Coeff_CO2 = 0.234;
                    break;
                case "Fioul domestique":
                    _Coeff_CO2 = 0.324;
                    break;
                case "GPL (butane, propane…)":
                    _Coeff_CO2 = 0.269;
                    break;
                case "Charbon":
                    _Coeff_CO2 = 0.9;
                    break;
                case "Electricité":
                    _Coeff_CO2 = 0.18;
                    break;
                case "Electricité - CPL":
                    _Coeff_CO2 = 0.18;
                    break;
                case "Chauffage urbain":
                    _Coeff_CO2 = 0.19;
                    break;
                case "Réseau de chaleur":
                    _Coeff_CO2 = 0.19;
                    break;
                case "Réseau de froid":
                    _Coeff_CO2 = 0.19;
                    break;
                case "Froid représentatif réseau européen":
                    _Coeff_CO2 = 0.19;
                    break;
                case "Bois (ou biomasse)":
                    _Coeff_CO2 = 4.0E-02;
                    break;
                default:
                    _Coeff_CO2 = 0.234;
                    break;
            }

            double ResultatCO2;
            // For "Réseau de froid" the caller's Coeff_CO2_Reseau_de_chaleur replaces the 0.19
            // from the table; other network types keep 0.19.
            if (type_energie == "Réseau de froid")
            {
                _Coeff_CO2 = Coeff_CO2_Reseau_de_chaleur;
            }
            // Both branches compute the same product, so releve_facture_calcul_type does not
            // change the result.
            switch (releve_facture_calcul_type)
            {
                // releve on calcule consoEP*Cpkwh EP
                case "Relevé":
                    ResultatCO2 = _Coeff_CO2 * Valeur_a_Convertir;
                    break;

                default:
                    ResultatCO2 = _Coeff_CO2 * Valeur_a_Convertir;
                    break;
            }
            return ResultatCO2;

        }


        /// <summary>
        /// Same factor table and "Réseau de froid" override as Calculer_CO2_Chauffage; the boolean
        /// flag does not change the result.
        /// </summary>
        public static double Calculer_CO2_Pas_Chauffage(double Valeur_a_Convertir, string type_energie, bool calcul_type_releve_facture, double Coeff_CO2_Reseau_de_chaleur)
        {
            double _Coeff_CO2;

            switch (type_energie)
            {
                case "Gaz naturel":
                    _Coeff_CO2 = 0.234;
                    break;
                case "Fioul domestique":
                    _Coeff_CO2 = 0.324;
                    break;
                case "GPL (butane, propane…)":
                    _Coeff_CO2 = 0.269;
                    break;
                case "Charbon":
                    _Coeff_CO2 = 0.9;
                    break;
                case "Electricité":
                    _Coeff_CO2 = 0.18;
                    break;
                case "Electricité - CPL":
                    _Coeff_CO2 = 0.18;
                    break;
                case "Chauffage urbain":
                    _Coeff_CO2 = 0.19;
                    break;
                case "Réseau de chaleur":
                    _Coeff_CO2 = 0.19;
                    break;
                case "Réseau de froid":
                    _Coeff_CO2 = 0.19;
                    break;
                case "Froid représentatif réseau européen":
                    _Coeff_CO2 = 0.19;
                    break;
                case "Bois (ou biomasse)":
                    _Coeff_CO2 = 4.0E-02;
                    break;
                default:
                    _Coeff_CO2 = 0.234;
                    break;
            }
            if (type_energie == "Réseau de froid")
            {
                _Coeff_CO2 = Coeff_CO2_Reseau_de_chaleur;
            }
            double ResultatCO2;
            if (calcul_type_releve_facture == true)
            {
                // releve on calcule consoEP*Cpkwh EP
                ResultatCO2 = _Coeff_CO2 * Valeur_a_Convertir;
            }
            else
            {
                ResultatCO2 = _Coeff_CO2 * Valeur_a_Convertir;
            }
            return ResultatCO2;
        }


        /// <summary>
        /// Scales the listed fields of the passed object in place and returns that same object, so
        /// the caller's instance is modified. Fields that are not listed stay unscaled. A
        /// coefficient of 0.5 halves each one.
        /// </summary>
        public static C_Z_DPE_2012_Calcul_Details appliquer_coefficient_ponderation(C_Z_DPE_2012_Calcul_Details _detail_consommations_liste_ponderee_Appartement, double coefficient_ponderation)
        {

            {
                _detail_consommations_liste_ponderee_Appartement.ConsommationReferenceParM2_chauffage = _detail_consommations_liste_ponderee_Appartement.ConsommationReferenceParM2_chauffage * coefficient_ponderation;
                _detail_consommations_liste_ponderee_Appartement.ConsommationReferenceParM2_refroidissement = _detail_consommations_liste_ponderee_Appartement.ConsommationReferenceParM2_refroidissement * coefficient_ponderation;
                _detail_consommations_liste_ponderee_Appartement.Depenses_anualisees_chauffage_Par_Valeur_Finale = _detail_consommations_liste_ponderee_Appartement.Depenses_anualisees_chauffage_Par_Valeur_Finale * coefficient_ponderation;
                _detail_consommations_liste_ponderee_Appartement.expanser_DATA_Recommandation_Liencourt_1 = _detail_consommations_liste_ponderee_Appartement.expanser_DATA_Recommandation_Liencourt_1 * coefficient_ponderation;
                _detail_consommations_liste_ponderee_Appartement.expanser_DATA_Recommandation_Liencourt_2 = _detail_consommations_liste_ponderee_Appartement.expanser_DATA_Recommandation_Liencourt_2 * coefficient_ponderation;
                _detail_consommations_liste_ponderee_Appartement.Depense_BatEval_Qwe = _detail_consommations_liste_ponderee_Appartement.Depense_BatEval_Qwe * coefficient_ponderation;
                _detail_consommations_liste_ponderee_Appartement.Depense_BatEval_Qwj = _detail_consommations_liste_ponderee_Appartement.Depense_BatEval_Qwj * coefficient_ponderation;
                _detail_consommations_liste_ponderee_Appartement.Depense_BatEval_Qde = _detail_consommations_liste_ponderee_Appartement.Depense_BatEval_Qde * coefficient_ponderation;
                _detail_consommations_liste_ponderee_Appartement.Fref_calcul = _detail_consommations_liste_ponderee_Appartement.Fref_calcul * coefficient_ponderation;
                _detail_consommations_liste_ponderee_Appartement.FRef_Refroidissement_calcul = _detail_consommations_liste_ponderee_Appartement.FRef_Refroidissement_calcul * coefficient_ponderation;
                _detail_consommations_liste_ponderee_Appartement.Fref_Ecs_calcul = _detail_consommations_liste_ponderee_Appartement.Fref_Ecs_calcul * coefficient_ponderation;
                _detail_consommations_liste_ponderee_Appartement.Fref_Eclairage_calcul = _detail_consommations_liste_ponderee_Appartement.Fref_Eclairage_calcul * coefficient_ponderation;
                _detail_consommations_liste_ponderee_Appartement.Fref_auxiliaire_calcul = _detail_consommations_liste_ponderee_Appartement.Fref_auxiliaire_calcul * coefficient_ponderation;
                _detail_consommations_liste_ponderee_Appartement.Fref_Chauffage_ajoutee_au_total_calcul = _detail_consommations_liste_ponderee_Appartement.Fref_Chauffage_ajoutee_au_total_calcul * coefficient_ponderation;
                _detail_consommations_liste_ponderee_Appartement.Fref_Ecs_ajoutee_au_total_calcul = _detail_consommations_liste_ponderee_Appartement.Fref_Ecs_ajoutee_au_total_calcul * coefficient_ponderation;

                _detail_consommations_liste_ponderee_Appartement.Fref_Eclairage_ajoutee_au_total_calcul = _detail_consommations_liste_ponderee_Appartement.Fref_Eclairage_ajoutee_au_total_calcul * coefficient_ponderation;
                _detail_consommations_liste_ponderee_Appartement.Fref_auxiliaire_ajoutee_au_total_calcul = _detail_consommations_liste_ponderee_Appartement.Fref_auxiliaire_ajoutee_au_total_calcul * coefficient_ponderation;






            };


            return _detail_consommations_liste_ponderee_Appartement;
        }
        /// <summary>
        /// Only "2011" selects the old tariffs. Every other year, including null, uses
        /// Calculer_Prix_energie_2015.
        /// </summary>
        public static C_Calcul_Abonnement_Tarifs Calculer_Prix_energie(string annee, string type_energie, string Tarif_Abonnement, string Puissance)
        {
            C_Calcul_Abonnement_Tarifs _var_retour;
            switch (annee)
            {
                case "2011":
                    _var_retour = Calculer_Prix_energie_2011(type_energie, Tarif_Abonnement, Puissance);
                    break;
                default:
                    _var_retour = Calculer_Prix_energie_2015(type_energie, Tarif_Abonnement, Puissance);
                    break;
            }
            return _var_retour;
        }
        /// <summary>
        /// Tariff option "1", "2" or "3" and power "9" (any other power string means above 9 kVA).
        /// Unmatched types or options leave the fields at their defaults.
        /// </summary>
        public static C_Calcul_Abonnement_Tarifs Calculer_Prix_energie_2011(string type_energie, string Tarif_Abonnement, string Puissance)
        {
            C_Calcul_Abonnement_Tarifs _var_retour;
            _var_retour = new C_Calcul_Abonnement_Tarifs();


            if (type_energie == "Electricité")
            {

                // en juillet 2011 les valeurs des contrats ont été changé .... 
                DateTime basedate = new DateTime(2011, 8, 1);
                DateTime Today = DateTime.Now;
                // The tariff set depends on the current date, so results change depending on when
                // the program runs: a positive day count means it is before 1 August 2011.
                TimeSpan dif = basedate - Today;
                int _diff_j = dif.Days;

                if (_diff_j > 0)
                {
                    //'Option Base
                    if (Tarif_Abonnement == "1")
                    {
                        //'9 kVa ou moins (€ HTT/an)
                        if (Puissance == "9")
                        {
                            _var_retour.Abonnement = 163.45;
                        }
                        else
                        {
                            // plus grand que 9
                            _var_retour.Abonnement = 181.1;
                        }
                        //'(€ HTT par Wh)
                        _var_retour.Energie = 0.08211;
                    }

                    //'Option Heures Creuses
                    if (Tarif_Abonnement == "2")
                    {
                        //'9 kVa ou moins (€ HTT/an)
                        if (Puissance == "9")
                        {
                            _var_retour.Abonnement = 188.64;
                        }
                        else
                        {
                            // plus grand que 9
                            _var_retour.Abonnement = 208.6;
                        }

                        //'(€ HTT par Wh)
                        _var_retour.Energie = 0.084404;
                        //'(€ HTT par Wh)
                        _var_retour.Energie_hc = 0.050105;
                        _var_retour.Ration_Heure_Creuse_Base = 0.448;
                    }

                    //' EJP / pointe variable

                    if (Tarif_Abonnement == "3")
                    {
                        //' 9 kVA ou moins (€ HTT/an)

                        if (Puissance == "9")
                        {
                            _var_retour.Abonnement = 156.46;
                        }
                        else
                        {
                            // plus grand que 9
                            _var_retour.Abonnement = 178.34;
                        }

                        //option PM (€ HTT par Wh)
                        _var_retour.Energie = 0.072152;
                        //option Normal (€ HTT par Wh)
                        _var_retour.Energie_hc = 0.047928;
                    }
                }
                else
                {
                    //' TARIFS > août 2011

                    //  'Option Base
                    if (Tarif_Abonnement == "1")
                    {
                        //' 9 kVa ou moins (€ HTT/an)
                        if (Puissance == "9")
                        {
                            _var_retour.Abonnement = 168.88;
                        }
                        else
                        {
                            // plus grand que 9
                            _var_retour.Abonnement = 187.52;
                        }
                        _var_retour.Energie = 0.0784;
                    }
                    // 'Option Heures Creuses
                    if (Tarif_Abonnement == "2")
                    {
                        //' 9 kVa ou moins (€ HTT/an)
                        if (Puissance == "9")
                        {
                            _var_retour.Abonnement = 194.88;
                        }
                        else
                        {
                            // plus grand que 9
                            _var_retour.Abonnement = 216.06;
                        }
                        //' (€ HTT par Wh)
                        _var_retour.Energie = 0.082533;
                        //' (€ HTT par Wh)
                        _var_retour.Energie_hc = 0.04578;
                        _var_retour.Ration_Heure_Creuse_Base = 0.45;
                    }
                }
            }
            if (type_energie == "Gaz naturel" || type_energie == "GPL (butane, propane…)")
            {
                // en juillet 2011 les valeurs des contrats ont été changé .... 
                DateTime basedate = new DateTime(2011, 8, 1);
                DateTime Today = DateTime.Now;
                TimeSpan dif = basedate - Today;
                int _diff_j = dif.Days;

                if (_diff_j > 0)
                {
                    // Option P0 - Gaz naturel
                    if (Tarif_Abonnement == "1")
                    {
                        // Abonnement (€ HTT/an)
                        _var_retour.Abonnement = 114.06;

                        // Energie (€ HTT par MWh PCS)
                        _var_retour.Energie = 26.277 * 1000.0 / 3600.0;
                    }
                    // avant aout 2011 
                    // PROPANE, le 'EL' vaut pour les réservoirs de 2.7 m3 ; les '.
                    if (Tarif_Abonnement == "2")
                    {
                        // Abonnement (€ HTT/an)
                        _var_retour.Abonnement = 27.19;

                        // Energie (€ HTT par kg/13 kg)
                        _var_retour.Energie = 2.971;
                    }

                    // PROPANE, le 'EL' vaut pour les réservoirs de 4.0 m3 ; les prix sont donnés à la bouteille de 13 kg
                    if (Tarif_Abonnement == "3")
                    {
                        // Abonnement (€ HTT/an)
                        _var_retour.Abonnement = 27.19;

                        // Energie (€ HTT par kg/13 kg)
                        _var_retour.Energie = 69.45 / 13.0 / (13.7 * 4.0 * 10.0 / 36.0);
                    }

                }
                else
                {
                    // plus grand que aout 2011

                    if (Tarif_Abonnement == "1")
                    {
                        // Option P0 - Gaz naturel

                        // Abonnement (€ HTT/an)
                        _var_retour.Abonnement = 114.06;

                        // Energie (€ HTT par MWh PCS)
                        _var_retour.Energie = 26.25 * 1000 / 3600;
                    }

                    // PROPANE, réservoirs de 2.7 m3 ; les prix sont donnés à la bouteille de 13 kg
                    if (Tarif_Abonnement == "2")
                    {
                        // Abonnement (€ HTT/an)
                        _var_retour.Abonnement = 60.67;

                        // Energie (€ HTT par kg/13 kg)
                        _var_retour.Energie = 4.108;
                    }

                    // PROPANE, réservoirs de 4.0 m3 ; les prix sont donnés à la bouteille de 13 kg
                    if (Tarif_Abonnement == "3")
                    {
                        // Abonnement (€ HTT/an)
                        _var_retour.Abonnement = 60.67;
                        // Energie (€ HTT par kg/13 kg)
                        _var_retour.Energie = 96.03 / 13 / (13.7 * 4 * 10 / 36);

                    }


                }
            }
            return _var_retour;
        }



        /// <summary>
        /// The 2012 branches below fire only when the whole-day difference from their base date is
        /// exactly 0, i.e. within a day before that date. The 2013 branches fire from within a day
        /// before 2 February 2013 onward.
        /// </summary>
        public static C_Calcul_Abonnement_Tarifs Calculer_Prix_energie_2015(string type_energie, string Tarif_Abonnement, string Puissance)
        {
            C_Calcul_Abonnement_Tarifs _var_retour;
            _var_retour = new C_Calcul_Abonnement_Tarifs();


            if (type_energie == "Electricité")
            {

                // en juillet 2011 les valeurs des contrats ont été changé .... 
                DateTime basedate = new DateTime(2011, 8, 1);
                DateTime Today = DateTime.Now;
                TimeSpan dif = basedate - Today;
                int _diff_j = dif.Days;
                // pour tarifs janvier 2012
                if (_diff_j == 0)
                {
                    // pour tarifs janvier 2012
                    //changement d'abonnement pour point 3
                    //  'Option Base
                    if (Tarif_Abonnement == "1")
                    {
                        //' 9 kVa ou moins (€ HTT/an)
                        if (Puissance == "9")
                        {
                            // Annual amounts divided by 12: 2111 / 12 ≈ 175.92.
                            _var_retour.Abonnement = 2111.0 / 12.0;
                        }
                        else
                        {
                            // plus grand que 9
                            _var_retour.Abonnement = 2293.0 / 12.0;
                        }
                        _var_retour.Energie = 0.10029;
                    }
                    // 'Option Heures Creuses
                    if (Tarif_Abonnement == "2")
                    {
                        //' 9 kVa ou moins (€ HTT/an)
                        if (Puissance == "9")
                        {
                            _var_retour.Abonnement = 2465.0 / 12.0;
                        }
                        else
                        {
                            // plus grand que 9
                            _var_retour.Abonnement = 2641.0 / 12.0;
                        }
                        //' (€ HTT par Wh)
                        _var_retour.Energie = 0.10372;
                        //' (€ HTT par Wh)
                        _var_retour.Energie_hc = 0.04363;
                        _var_retour.Ration_Heure_Creuse_Base = 0.52;
                    }
                }

                // en juillet 2013 les valeurs des contrats ont été changé .... 
                DateTime basedate2013 = new DateTime(2013, 2, 2);
                DateTime Today2013 = DateTime.Now;
                TimeSpan dif2013 = basedate2013 - Today2013;
                int _diff_j2013 = dif2013.Days;

                // Compared with 2 February 2013. The amounts here are per month, as the inline
                // notes say, unlike the annual amounts above.
                if (_diff_j2013 <= 0)
                {

                    //changement d'abonnement pour point 3
                    //  'Option Base
                    if (Tarif_Abonnement == "1")
                    {
                        //' 9 kVa ou moins (€ HTT/an)
                        if (Puissance == "9")
                        {
                            _var_retour.Abonnement = 8.85;
                        }
                        else
                        {
                            // plus grand que 9
                            _var_retour.Abonnement = 9.47;
                        }
                        _var_retour.Energie = 0.13103;   // '/ kWh
                    }


                    // 'Option Heures Creuses
                    if (Tarif_Abonnement == "2")
                    {
                        //' 6 kVa (.mn 36 A) et 9 kVA (.mn 45 A) 
                        if (Puissance == "9")
                        {
                            _var_retour.Abonnement = 10.14;   // '/ mois
                        }
                        else
                        {
                            //' De 12 kVa (.mn 63 A) à 36 kVA (.mn 150 A)
                            _var_retour.Abonnement = 10.81; // '/ mois
                        }
                        //' (€ /kWh)
                        _var_retour.Energie = 0.1633;  // '/ kWh
                        _var_retour.Energie_hc = 0.1203;  // '/ kWh
                        // 0.4 / 9.4 ≈ 0.0426, far below the 0.45–0.52 ratios in the other tariff
                        // sets.
                        _var_retour.Ration_Heure_Creuse_Base = 0.4 / 9.4;
                    }
                }

            }





            if (type_energie == "Gaz naturel" || type_energie == "GPL (butane, propane…)")
            {
                // en juillet 2011 les valeurs des contrats ont été changé .... 
                DateTime basedate = new DateTime(2011, 8, 1);
                DateTime Today = DateTime.Now;
                TimeSpan dif = basedate - Today;
                int _diff_j = dif.Days;
                // 'pour tarifs janvier 2012

                if (_diff_j == 0)
                {
                    if (Tarif_Abonnement == "1")
                    {
                        //' Option P0 - Gaz naturel
                        _var_retour.Abonnement = 1626.0 / 12.0;
                        //'  conversion  Tarif option base - au 2 janv 2012
                        _var_retour.Energie = 22.577 * 1000.0 / 3600.0;
                    }
                    // 'les valeurs de gaz sont antérieur aout 2011 - sur l'ancienne base historique
                    // PROPANE, le 'EL' vaut pour les réservoirs de 2.7 m3 ; les prix sont donnés à la bouteille de 13 kg
                    if (Tarif_Abonnement == "2")
                    {

                        _var_retour.Abonnement = 60.67;
                        // 'prix d'achat en Euros (1)'/ kg
                        _var_retour.Energie = 3.91;
                    }
                    // PROPANE, le 'EL' vaut pour les réservoirs de 4.0 m3 ; les prix sont donnés à la bouteille de 13 kg
                    if (Tarif_Abonnement == "3")
                    {
                        _var_retour.Abonnement = 60.67;
                        // 'prix d'achat en Euros (1)
                        _var_retour.Energie = 56.2 / 13 / (13.7 * 4 * 10 / 36);
                    }



                }
                // en janvier 2013 les valeurs des contrats ont été changé .... 
                DateTime basedate2013 = new DateTime(2013, 2, 2);
                DateTime Today2013 = DateTime.Now;
                TimeSpan dif2013 = basedate2013 - Today2013;
                int _diff_j2013 = dif2013.Days;

                if (_diff_j2013 <= 0)
                {
                    if (Tarif_Abonnement == "1")
                    {
                        //' Option P0 - Gaz naturel
                        _var_retour.Abonnement = 8.64;
                        //'  conversion  Tarif option base - au 2 janv 2012
                        _var_retour.Energie = 0.06672;
                    }
                    // 'les valeurs de gaz sont antérieur aout 2011 - sur l'ancienne base historique
                    // PROPANE, le 'EL' vaut pour les réservoirs de 2.7 m3 ; les prix sont donnés à la bouteille de 13 kg
                    if (Tarif_Abonnement == "2")
                    {

                        // 1883 / 500 / 12 ≈ 0.3138.
                        _var_retour.Abonnement = 1883.0 / 500.0 / 12.0;
                        // 'prix d'achat en Euros (1)'/ kg
                        _var_retour.Energie = 3.58;
                    }



                }

            }
            return _var_retour;
        }
    }
}
