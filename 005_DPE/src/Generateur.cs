/*
 * Models one heat generator and computes its seasonal generation efficiency Rg1 and Ich1, the
 * reciprocal of the product of four efficiencies. The constructor sets up 101-slot arrays indexed
 * by load percentage and puts load weights on the ten bin centres 5, 15, …, 95. Rpn_calc can first
 * fill default Rpn and Rpint for three generator types. Ich then runs Rg_calc, which checks
 * inputs, builds the loss curve Qpx from the load ratios in Tchx_final, averages delivered power
 * (Pmfou) and consumed power (Pmcons) over the weighted bins, and divides the two. Each run
 * overwrites Qpx and, for air heaters and wood boilers, Qp0.
 */
using System;
using System.Runtime.InteropServices;

namespace DPE
{
    [ClassInterfaceAttribute(ClassInterfaceType.AutoDual)]
    public class generateur
    {
        #region Enumérations
        public enum energie_generateur
        {
            electricité = 1,
            gaz = 2,
            fioul = 3,
            bois = 4,
            RCU = 5,
            propane = 6,
            charbon = 7
        }

        /// <summary>
        /// Selects the Rpn/Rpint formula in Rpn_chaudierebois.
        /// </summary>
        public enum classe_bois
        {
            classe_1 = 1,
            classe_2 = 2,
            classe_3 = 3,
            classe_4 = 4,
            classe_5 = 5
        }

        /// <summary>
        /// Chooses which loss method a chaudière uses in Rg_calc, and which defaults
        /// Rpn_generateurairchaud applies.
        /// </summary>
        public enum combustion
        {
            standard = 1,
            basse_temperature = 2,
            condensation = 3
        }

        /// <summary>
        /// autres bypasses the loss model: Ich keeps the Rg entered by the caller.
        /// </summary>
        public enum type_generateur
        {
            chaudière = 1,
            générateur_air_chaud_standard = 2,
            radiateurs_gaz = 3,
            chaudière_bois = 4,
            autres = 5

        }
        #endregion

        #region Propriétés
        public combustion type_combustion;
        public type_generateur type;
        public energie_generateur energie;
        public classe_bois classe_chaudiere_bois;

        internal bool multi_inst { get; set; }
        public string nom { get; set; }
        public double Rr { get; set; } //rendement de production
        public double Re { get; set; } //rendement de l'emetteur
        public double Rd { get; set; } // rendement de distribution
        /// <summary>
        /// Rg and rendement both read and write Rg1, which Rg_calc overwrites whenever Ich runs for
        /// a type other than autres.
        /// </summary>
        public double Rg { get { return Rg1; } set { Rg1 = value; } } //rendement de génération 
        public double rendement { get { return Rg; } set { Rg = value; } } // le rendement de génération, sous le nom que lui donne 031
        public double Pn { get; set; } // puissance nominale  
        public double Pveil { get; set; } //puissance de veille
        /// <summary>
        /// On the same percent scale as Rpint, whose 0–100 range Rg_calc checks. Rpn_calc may
        /// replace it for air heaters, radiators and wood boilers.
        /// </summary>
        public double Rpn { get; set; } //rendement a pleine puissance
        public double Rpint { get; set; } //rendement a puissance int 
        /// <summary>
        /// For air heaters and wood boilers, the loss methods recompute this from Pn and overwrite
        /// the entered value.
        /// </summary>
        public double Qp0 { get; set; } // pertes a puissance nulle
        public double Tfonc100 { get; set; }  //temp ems aux emetteurs a 100% puissance
        public double Tfonc30 { get; set; } //temp ems aux emeteurs a 30% puissance 
        public int annee_installation { get; set; } // annee d'installation du générateur
        public bool ventilateur_combustion { get; set; } // type de tirage (naturel ou ventilateur de combustion)
        public bool regulation { get; set; } 

        internal double Cch1;
        public double Cch { get { return Cch1; } }
        public double Cch_ep_m2;

        /// <summary>
        /// Losses indexed by load percent. Boiler curves write slots 0, 30 and 100, air-heater and
        /// wood curves write 0, 50 and 100, all of them also write the bin centres, and radiators
        /// write every multiple of 5 up to 95.
        /// </summary>
        internal double[] Qpx;
        /// <summary>
        /// Load ratio per slot as a fraction of Pn, read by every loss method and by Pmfou/Pmcons.
        /// The constructor leaves it at zero, and while it stays zero Pmfou1 and hence Rg1 are
        /// zero.
        /// </summary>
        internal double[] Tchx_final;
        internal double[] Tchx_dim;
        internal double[] Tchx;
        /// <summary>
        /// Bin weights used by Pmfou and Pmcons, copied from coeff_pondx by the constructor.
        /// </summary>
        internal double[] coeff_pondx_final;
        internal double[] coeff_pondx_dim;
        internal double[] coeff_pondx;
        /// <summary>
        /// Power delivered in each bin, Pn × Tchx_final, filled by Pmcons.
        /// </summary>
        internal double[] Px;
        internal double[] CTchx_dim;
        /// <summary>
        /// Half of Qpx[30], used as the loss node at load ratio 0.15 by the low-temperature and
        /// condensing curves.
        /// </summary>
        internal double Qpx15;


        public double Pmfou1 { get; private set; }
        public double Pmcons1 { get; private set; }
        public double Ich1 { get; private set; }
        internal double Prel;


        public double Part_Efchauf;

        
        /// <summary>
        /// Pn capped at 400, used only as the base of the wood-boiler Qp0 power law.
        /// </summary>
        internal double Pn_limit;
        internal double Rg1;
        #endregion


        /// <summary>
        /// The bin weights sum to 1 (0.10 + 0.25 + 0.20 + 0.15 + 0.10 + 0.10 + 0.05 + 0.025 + 0.025
        /// + 0), so Pmfou and Pmcons yield weighted means. The 95% bin carries no weight.
        /// </summary>
        public generateur()
        {
            regulation = false;
            ventilateur_combustion = false;

            Qpx = new double[101];
            Tchx_final = new double[101];
            Tchx_dim = new double[101];
            Tchx = new double[101];
            CTchx_dim = new double[101];
            coeff_pondx_final = new double[101];
            coeff_pondx_dim = new double[101];
            coeff_pondx = new double[101];
            Px = new double[101];

            coeff_pondx[5] = 0.10;
            coeff_pondx[15] = 0.25;
            coeff_pondx[25] = 0.20;
            coeff_pondx[35] = 0.15;
            coeff_pondx[45] = 0.10;
            coeff_pondx[55] = 0.10;
            coeff_pondx[65] = 0.05;
            coeff_pondx[75] = 0.025;
            coeff_pondx[85] = 0.025;
            coeff_pondx[95] = 0;

            // Covers every multiple of 5 up to 95, so Tchx[i] = i/100; slot 100 is left at zero.
            for (int i = 0; i < 96; i += 5)
            {
                Tchx[i] = ((double)i) / 100;
                coeff_pondx_final[i] = coeff_pondx[i];
                CTchx_dim[i] = 0;
            }
        }
        /// <summary>
        /// Same as Ich() except that Re_instal, Rd_instal and Rr_instal replace this generator's
        /// own Re, Rd and Rr, and Pveil is left untouched for autres.
        /// </summary>
        internal void Ich(double Re_instal, double Rd_instal, double Rr_instal)
        {
            if (type != type_generateur.autres)
            {
                Rg_calc();
            }
            else
            {
                // Rg reads Rg1, so this keeps the value set through Rg or rendement.
                Rg1 = Rg;
            }
            // A zero Rg1 gives Ich1 = 0 instead of a division by zero; a zero among the other
            // factors still yields infinity. Example: 0.9 × 0.95 × 0.9 × 0.95 ≈ 0.731, so Ich1 ≈
            // 1.368.
            if (Rg1 == 0)
            {
                Ich1 = 0;
            }
            else
            {
                Ich1 = 1 / (Rg1 * Re_instal * Rd_instal * Rr_instal);
            }
        }
        /// <summary>
        /// Uses this generator's own Re, Rd and Rr; for autres it also resets Pveil to 0, which the
        /// other overload does not do.
        /// </summary>
        internal void Ich()
        {
            if (type != type_generateur.autres)
            {
                Rg_calc();
            }
            else
            {
                Rg1 = Rg;
                Pveil = 0;
            }
            if (Rg1 == 0)
            {
                Ich1 = 0;
            }
            else
            {
                Ich1 = 1 / (Rg1 * Re * Rd * Rr);
            }
        }
        /// <summary>
        /// Throws ArgumentException on out-of-range inputs or an unset type, builds Qpx, then sets
        /// Rg1 = Pmfou1 / (Pmcons1 + 0.3·Qpx[0] + Pveil). Example: Pn = 20, every load ratio 0.5,
        /// Qpx = 1 in every bin, Qpx[0] = 0.2 and Pveil = 0.1 give 10 / (11 + 0.06 + 0.1) ≈ 0.896.
        /// </summary>
        private void Rg_calc()
        {
            switch (type)
            {
                case type_generateur.chaudière:
                    #region chaudière
                    if (Rpint < 0 || Rpint > 100)
                        throw new ArgumentException("Le générateur doit avoir un rendement à charge intermédiaire compris entre 0 et 100%.", "Rpint");
                    if (Tfonc100 < 0)
                        throw new ArgumentException("Le générateur doit avoir une température de fonctionnement à 100% supérieure à 0.", "Tfonc100");
                    if (Tfonc30 < 0)
                        throw new ArgumentException("Le générateur doit avoir une température de fonctionnement à 30% supérieure à 0.", "Tfonc30");
                    if (Qp0 < 0)
                        throw new ArgumentException("Le générateur doit avoir des pertes à 0% de charge supérieure à 0.", "Qp0");

                    // A type_combustion outside the three values, such as the default 0, runs no
                    // loss method and leaves Qpx as it was.
                    if (type_combustion == combustion.standard)
                        pertes_standard();
                    else if (type_combustion == combustion.basse_temperature)
                        pertes_BT();
                    else if (type_combustion == combustion.condensation)
                        pertes_condens();
                    break;
                #endregion
                case type_generateur.générateur_air_chaud_standard:
                    #region générateur à air chaud standard
                    if (annee_installation < 1948)
                        throw new ArgumentException("L'année d'installation doit être postérieure à 1950.", "annee_installation");

                    pertes_generateurairchaud();
                    break;
                #endregion
                case type_generateur.radiateurs_gaz:
                    #region radiateur gaz
                    if (annee_installation < 1948)
                        throw new ArgumentException("L'année d'installation doit être postérieure à 1950.", "annee_installation");
                    pertes_radiateurgaz();
                    break;
                #endregion
                case type_generateur.chaudière_bois:
                    #region chaudière bois
                    if (annee_installation < 1948)
                        throw new ArgumentException("L'année d'installation doit être postérieure à 1950.", "annee_installation");

                    pertes_chaudierebois();
                    break;
                #endregion
                default:
                    throw new ArgumentException("Un générateur n'a pas de type.", "type_generateur");
            }

            // Both run after the loss method so that Pmcons reads the fresh Qpx.
            Pmfou();
            Pmcons();
            if (Pveil < 0)
                throw new ArgumentException("La valeur indiquée pour la puissance de veille doit être supérieure à 0.", "Pveil");

            Rg1 = (Pmfou1) / (Pmcons1 + 0.3 * Qpx[0] + Pveil);
        }
        /// <summary>
        /// Fills default Rpn (and Rpint, except for radiators) from year, Pn, combustion or class,
        /// while chaudière and autres keep their entered values. Rg_calc does not call it, so these
        /// defaults only reach the loss curves if it runs before Ich.
        /// </summary>
        internal void Rpn_calc()
        {
            switch (type)
            {
                #region générateur à air chaud standard
                case type_generateur.générateur_air_chaud_standard:
                    if (annee_installation < 1948)
                        throw new ArgumentException("L'année d'installation doit être postérieure à 1950.", "annee_installation");

                    Rpn_generateurairchaud();
                    break;
                #endregion
                #region radiateur gaz
                case type_generateur.radiateurs_gaz:
                    if (annee_installation < 1948)
                        throw new ArgumentException("L'année d'installation doit être postérieure à 1950.", "annee_installation");

                    Rpn_radiateurgaz();
                    break;
                #endregion
                #region chaudière bois
                case type_generateur.chaudière_bois:
                    if (annee_installation < 1948)
                        throw new ArgumentException("L'année d'installation doit être postérieure à 1950.", "annee_installation");

                    Rpn_chaudierebois();
                    break;
                #endregion
                case type_generateur.chaudière:
                case type_generateur.autres:
                    break;
                default:
                    throw new ArgumentException("Un générateur n'a pas de type.", "type_generateur");
            }
        }

        /// <summary>
        /// Anchors the curve at Qp0, at 30% and at 100%. Each anchor is a loss ratio (100 − η)/η
        /// times the power, where η is the rated efficiency shifted by 0.1 per unit the operating
        /// temperature lies below 40 or 70. Example: Rpint = 90, Tfonc100 = 60, no regulation, Pn =
        /// 20 gives η = 88 and Qpx[30] = 12/88 × 6 ≈ 0.818.
        /// </summary>
        private void pertes_BT()
        {
            Qpx[0] = Qp0;
            if (!regulation)
            {
                Qpx[30] = (100 - (Rpint + 0.1 * (40 - Tfonc100)));
                Qpx[30] = Qpx[30] / (Rpint + 0.1 * (40 - Tfonc100));
                Qpx[30] = Qpx[30] * 0.3 * Pn;
            }
            else if (regulation)
            {
                Qpx[30] = (100 - (Rpint + 0.1 * (40 - Tfonc30)));
                Qpx[30] = Qpx[30] / (Rpint + 0.1 * (40 - Tfonc30));
                Qpx[30] = Qpx[30] * 0.3 * Pn;
            }
            Qpx[100] = (100 - (Rpn + 0.1 * (70 - Tfonc100)));
            Qpx[100] = Qpx[100] / (Rpn + 0.1 * (70 - Tfonc100));
            Qpx[100] = Qpx[100] * Pn;

            Qpx15 = (Qpx[30] / 2);

            // Only the ten bin centres are interpolated: linearly from Qpx[0] to Qpx15 below 0.15,
            // then towards Qpx[30] and on towards Qpx[100], extrapolating for ratios above 1.
            for (int i = 5; i < 96; i += 10)
            {
                if (Tchx_final[i] < 0.15)
                {
                    Qpx[i] = Qpx[0] + (Qpx15 - Qpx[0]) * Tchx_final[i] / 0.15;
                }
                else if (Tchx_final[i] < 0.30)
                {
                    // Algebraically Qpx15 + (Qpx[30] − Qpx15)·(T − 0.15)/0.15, so the segment
                    // meets Qpx15 at 0.15 and Qpx[30] at 0.30.
                    Qpx[i] = Qpx15 + (Qpx[30] - Qpx15) * Tchx_final[i] / (0.15) - ((Qpx[30] - Qpx15) * (0.15) / (0.15));
                }
                else
                {
                    // Equals Qpx[30] + (Qpx[100] − Qpx[30])·(T − 0.30)/0.70, reaching Qpx[100] at
                    // a ratio of 1.
                    Qpx[i] = Qpx[30] + (Qpx[100] - Qpx[30]) * (Tchx_final[i] / 0.7) - ((Qpx[100] - Qpx[30]) * (0.30) / (0.70));
                }
            }
        }
        /// <summary>
        /// Same shape as pertes_BT; only the 30% anchor differs, using a 0.2 slope against 33
        /// instead of 0.1 against 40.
        /// </summary>
        private void pertes_condens()
        {
            Qpx[0] = Qp0;
            if (!regulation)
            {
                Qpx[30] = (100 - (Rpint + 0.2 * (33 - Tfonc100)));
                Qpx[30] = Qpx[30] / (Rpint + 0.2 * (33 - Tfonc100));
                Qpx[30] = Qpx[30] * 0.3 * Pn;
            }
            else if (regulation)
            {
                Qpx[30] = (100 - (Rpint + 0.2 * (33 - Tfonc30)));
                Qpx[30] = Qpx[30] / (Rpint + 0.2 * (33 - Tfonc30));
                Qpx[30] = Qpx[30] * 0.3 * Pn;
            }
            Qpx[100] = (100 - (Rpn + 0.1 * (70 - Tfonc100)));
            Qpx[100] = Qpx[100] / (Rpn + 0.1 * (70 - Tfonc100));
            Qpx[100] = Qpx[100] * Pn;

            Qpx15 = (Qpx[30] / 2);

            for (int i = 5; i < 96; i += 10)
            {
                if (Tchx_final[i] < 0.15)
                {
                    Qpx[i] = Qpx[0] + (Qpx15 - Qpx[0]) * Tchx_final[i] / 0.15;
                }
                else if (Tchx_final[i] < 0.30)
                {
                    Qpx[i] = Qpx15 + (Qpx[30] - Qpx15) * Tchx_final[i] / (0.15) - ((Qpx[30] - Qpx15) * (0.15) / (0.15));
                }
                else
                {
                    Qpx[i] = Qpx[30] + (Qpx[100] - Qpx[30]) * (Tchx_final[i] / 0.7) - ((Qpx[100] - Qpx[30]) * (0.30) / (0.70));
                }
            }
        }
        /// <summary>
        /// Like pertes_BT but with 50 in the 30% anchor and no 0.15 node: below 0.30 the line runs
        /// straight from Qpx[0] to Qpx[30].
        /// </summary>
        private void pertes_standard()
        {
            Qpx[0] = Qp0;
            if (!regulation)
            {
                Qpx[30] = (100 - (Rpint + 0.1 * (50 - Tfonc100)));
                Qpx[30] = Qpx[30] / (Rpint + 0.1 * (50 - Tfonc100));
                Qpx[30] = Qpx[30] * 0.3 * Pn;
            }
            else if (regulation)
            {
                Qpx[30] = (100 - (Rpint + 0.1 * (50 - Tfonc30)));
                Qpx[30] = Qpx[30] / (Rpint + 0.1 * (50 - Tfonc30));
                Qpx[30] = Qpx[30] * 0.3 * Pn;
            }
            Qpx[100] = (100 - (Rpn + 0.1 * (70 - Tfonc100)));
            Qpx[100] = Qpx[100] / (Rpn + 0.1 * (70 - Tfonc100));
            Qpx[100] = Qpx[100] * Pn;

            for (int i = 5; i < 96; i += 10)
            {
                if (Tchx_final[i] < 0.30)
                {
                    Qpx[i] = Qpx[0] + (Qpx[30] - Qpx[0]) * Tchx_final[i] / 0.30;
                }
                else
                {
                    Qpx[i] = Qpx[30] + (Qpx[100] - Qpx[30]) * (Tchx_final[i] / 0.7) - ((Qpx[100] - Qpx[30]) * (0.30) / (0.70));
                }
            }
        }
        /// <summary>
        /// Derives Qp0 from Pn with Pn capped at 300 inside the logarithm. Example: Pn = 100 gives
        /// 100 × (1.75 − 0.55 × 2)/100 = 0.65.
        /// </summary>
        private void pertes_generateurairchaud()
        {

            if (Pn <= 300)
                Qp0 = Pn * (1.75 - 0.55 * Math.Log10(Pn)) / 100;
            else
                Qp0 = Pn * (1.75 - 0.55 * Math.Log10(300)) / 100;
            Qpx[0] = Qp0;

            Qpx[50] = 0.5 * Pn * (100 - Rpint) / Rpint;
            Qpx[100] = Pn * (100 - Rpn) / Rpn;
            for (int i = 5; i < 96; i += 10)
            {
                if (Tchx_final[i] < 0.5)
                {
                    Qpx[i] = Qpx[0] + (Qpx[50] - Qpx[0]) * Tchx_final[i] / 0.5;
                }
                else
                {
                    // The line through (0.5, Qpx[50]) and (1, Qpx[100]): at 0.5 it gives Qpx[50],
                    // and at 1 it gives Qpx[100].
                    Qpx[i] = 2 * Qpx[50] - Qpx[100] + (Qpx[100] - Qpx[50]) * Tchx_final[i] / 0.5;
                }
            }
        }
        /// <summary>
        /// No zero-load term: losses scale linearly with load at every multiple of 5 from 0 to 95.
        /// Example: Rpn = 80, Pn = 5, ratio 0.5 gives 20 × 5 × 0.5 / 80 = 0.625.
        /// </summary>
        private void pertes_radiateurgaz()
        {
            for (int i = 0; i < 96; i += 5)
            {
                Qpx[i] = (100 - Rpn) * Pn * Tchx_final[i] / Rpn;
            }
        }
        /// <summary>
        /// Qp0 follows a power law in Pn_limit whose exponent and factor depend on draft type and
        /// year band (before 1978, before 1994, later). Example: Pn = 30, natural draft, 1985 gives
        /// 30^−0.30 ≈ 0.3605 and Qp0 ≈ 0.3605 × 30 × 0.07 ≈ 0.757. The curve is then built as for
        /// air heaters.
        /// </summary>
        private void pertes_chaudierebois()
        {
            if (Pn <= 400)
                Pn_limit = Pn;
            else
                Pn_limit = 400;
            if (ventilateur_combustion == false)
            {
                if (annee_installation < 1978)
                {
                    Qp0 = Math.Pow(Pn_limit, (double)-0.27) * Pn * 0.08;

                }
                else if (annee_installation < 1994)
                {
                    Qp0 = Math.Pow(Pn_limit, -0.30) * Pn * 0.07;
                }
                else
                {
                    Qp0 = Math.Pow(Pn_limit, -0.40) * Pn * 0.085;
                }
            }
            else if (ventilateur_combustion == true)
            {
                if (annee_installation < 1978)
                {
                    Qp0 = Math.Pow(Pn_limit, -0.28) * Pn * 0.09;

                }
                else if (annee_installation < 1994)
                {
                    Qp0 = Math.Pow(Pn_limit, -0.31) * Pn * 0.075;
                }
                else
                {
                    Qp0 = Math.Pow(Pn_limit, -0.40) * Pn * 0.085;
                }
            }

            Qpx[0] = Qp0;
            Qpx[50] = 0.5 * Pn * (100 - Rpint) / Rpint;
            Qpx[100] = Pn * (100 - Rpn) / Rpn;
            for (int i = 5; i < 96; i += 10)
            {
                if (Tchx_final[i] < 0.5)
                {
                    Qpx[i] = Qpx[0] + (Qpx[50] - Qpx[0]) * Tchx_final[i] / 0.5;
                }
                else
                {
                    Qpx[i] = 2 * Qpx[50] - Qpx[100] + (Qpx[100] - Qpx[50]) * Tchx_final[i] / 0.5;
                }
            }
        }
        /// <summary>
        /// From 2006 on, a basse_temperature or unset combustion leaves Rpn and Rpint unchanged;
        /// earlier years get 77 and 74 whatever the combustion.
        /// </summary>
        private void Rpn_generateurairchaud()
        {
            if (annee_installation >= 2006)
            {
                if (type_combustion == combustion.standard)
                {
                    Rpn = 84;
                    Rpint = 77;
                }
                else if (type_combustion == combustion.condensation)
                {
                    Rpn = 90;
                    Rpint = 83;
                }
            }
            else
            {
                Rpn = 77;
                Rpint = 74;
            }
        }
        /// <summary>
        /// Sets only Rpn; Rpint is left as entered. Example: Pn = 10 installed in 2010 gives 82 + 1
        /// = 83.
        /// </summary>
        private void Rpn_radiateurgaz()
        {
            if (annee_installation >= 2006)
            {
                if (Pn < 5)
                    Rpn = 80 + Math.Log10(Pn);
                else
                    Rpn = 82 + Math.Log10(Pn);
            }
            else
            {
                if (Pn < 5)
                    Rpn = 70;
                else
                    Rpn = 73;
            }
        }
        /// <summary>
        /// Rpint is always one point above Rpn, and an unset class changes neither. Example:
        /// classe_3 with Pn = 100 gives Rpn = 67 + 12 = 79 and Rpint = 80.
        /// </summary>
        private void Rpn_chaudierebois()
        {
            if (classe_chaudiere_bois == classe_bois.classe_5)
            {
                Rpn = 87 + Math.Log10(Pn);
                Rpint = 88 + Math.Log10(Pn);
            }
            else if (classe_chaudiere_bois == classe_bois.classe_4)
            {
                Rpn = 80 + 2 * Math.Log10(Pn);
                Rpint = 81 + 2 * Math.Log10(Pn);
            }
            else if (classe_chaudiere_bois == classe_bois.classe_3)
            {
                Rpn = 67 + 6 * Math.Log10(Pn);
                Rpint = 68 + 6 * Math.Log10(Pn);
            }
            else if (classe_chaudiere_bois == classe_bois.classe_2)
            {
                Rpn = 57 + 6 * Math.Log10(Pn);
                Rpint = 58 + 6 * Math.Log10(Pn);
            }
            else if (classe_chaudiere_bois == classe_bois.classe_1)
            {
                Rpn = 47 + 6 * Math.Log10(Pn);
                Rpint = 48 + 6 * Math.Log10(Pn);
            }
        }
        /// <summary>
        /// Pmfou1 = Pn × Σ Tchx_final[i]·weight[i] over the bins; with Pn = 20 and every ratio 0.5
        /// this gives 10.
        /// </summary>
        private void Pmfou()
        {
            Pmfou1 = 0;
            for (int i = 5; i < 96; i += 10)
            {
                Pmfou1 = Pmfou1 + Tchx_final[i] * coeff_pondx_final[i];
            }
            Pmfou1 = Pn * Pmfou1;
        }
        /// <summary>
        /// Each bin adds weight × (Px + Qpx), because the Px factors cancel, while bins with Px = 0
        /// add nothing, so their losses are not counted. Pn = 20, ratios 0.5 and Qpx = 1 give 11.
        /// </summary>
        private void Pmcons()
        {
            Pmcons1 = 0;
            for (int i = 5; i < 96; i += 10)
            {
                Px[i] = Pn * Tchx_final[i];
                // Clamps in Qpx itself, so a negative value extrapolated by a loss curve stays
                // zero for any later reader.
                if (Qpx[i] < 0)
                    Qpx[i] = 0;
                if (Px[i] == 0)
                    Pmcons1 += 0;
                else
                    Pmcons1 += Px[i] * coeff_pondx_final[i] * (Px[i] + Qpx[i]) / (Px[i]);
            }


        }

    }
}
