using System;
using System.Collections.Generic;

using System.Runtime.InteropServices;

namespace DPE
{
    /// <summary>
    /// caractéristiques de base d'une installation
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class installation
    {
        /// <summary>
        /// Starts at 0 in the constructor, which is not one of the named enum members because the
        /// enum begins at 1.
        /// </summary>
        public id_installation id;
        /// <summary>
        /// Set only by INT from I0 and the generator count passed to it.
        /// </summary>
        internal double INT1;
        internal double S_ratio;
        internal int Nbre_gen;


        /// <summary>
        /// //S      Surface de chauffe du générateur i de l'installation à calculer (en m²)
        /// </summary>
        public double Sh_chauffee;

        public bool gen_dependance;
        public int cascade_priorite;
        public double Fch;


        /// <summary>
        /// Members are numbered 1 to 11 in order, so installation_11 has the value 11.
        /// </summary>
        public enum id_installation { installation_1 = 1, installation_2, installation_3, installation_4, installation_5,
                                      installation_6, installation_7, installation_8, installation_9, installation_10,
                                      installation_11 }

   
    /// <summary>
    /// Creating the collection here lets the indexer and define_generateur work without further
    /// setup.
    /// </summary>
    public installation()
    {
        generateur_collection = new Comcollections_generateur();
        id = 0;
        S_ratio = 0;
        Fch = 0;
    }

        /// <summary>
        /// I0 construction de l'éq 16
        /// </summary>
        internal void INT(double G)
        {
            // Checked before the division so that a zero or negative I0 cannot reach the result.
            // The error message appends nom, which may be null.
            if (I0 <= 0)
            {
                throw new System.ArgumentException("Le paramètre doit avoir une valeur supérieure à 0 dans l'installation"+nom, nameof(I0));
            }
            // I0 is lowered by a tenth for each generator beyond the first. For example, I0 = 1.2
            // with G = 3 gives 1.2 / 1.2 = 1.0. G = 1 leaves I0 unchanged. G = -9 would make the
            // divisor zero.
            INT1 = I0/( 1+0.1*(G-1));
        }

        /// <summary>
        /// Passes straight through to generateur_collection, so it fails in the same way on an
        /// index that is out of range.
        /// </summary>
        public generateur this[int index]
        {
            get { return generateur_collection[index]; }
            set { generateur_collection[index] = value; }

        }
        public Comcollections_generateur generateur_collection;
        public string nom { get; set; }
        public double I0 { get; set; }
        public double Prs1 { get; set; }
        public double Prs2 { get; set; }
        public double Rr { get; set; }
        public double Re { get; set; }
        public double Rd { get; set; }

        // Members set by 031's C_Calcul_DPE_DLL_Gouv. The emission efficiency is Re.
        public int column1, column2, column3, column4;
        public string Siret_createur_installation { get; set; }
        public bool Presence_installation_ECS { get; set; }
        public bool Presence_clim { get; set; }
        public bool Installation_collective_ECS { get; set; }
        public bool Installation_collective_equipement { get; set; }
        public int Nombre_equipements { get; set; }
        /// <summary>
        /// Reads and writes Re itself, so setting either name changes the other.
        /// </summary>
        public double Rendement_emission { get { return Re; } set { Re = value; } }
        /// <summary>
        /// Appends to the end of the list, so generators keep the order in which they are defined.
        /// </summary>
        public void define_generateur(generateur g) { generateur_collection.Add(g); }
    }


    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class enveloppe
    {
        public double hsp;
        public double dp_mur;
        public double dp_plafond;
        public double dp_plancher;
        public double dp_baies;
        public double dp_portes;
        public double dp_PT;
        public double DR;
        public int inertie;
        public double Sse;
        public double shon;
        public double shob;
        /// <summary>
        /// Stays 0 until calcul_GV runs, and GV returns that value.
        /// </summary>
        internal double GV1;
        public enveloppe()
        {
            inertie = 0;
        }


        /// <summary>
        /// Rejects any negative loss term before summing, so GV1 is unchanged when an exception is
        /// thrown.
        /// </summary>
        internal void calcul_GV(double SH)
        {
            if (dp_mur < 0)
            {
                throw new System.ArgumentException("Le paramètre ne peut pas avoir une valeur inférieure à 0", nameof(dp_mur));
            }
            if (dp_plafond < 0)
            {
                throw new System.ArgumentException("Le paramètre ne peut pas avoir une valeur inférieure à 0", nameof(dp_plafond));
            }
            if (dp_plancher < 0)
            {
                throw new System.ArgumentException("Le paramètre ne peut pas avoir une valeur inférieure à 0", nameof(dp_plancher));
            }
            if (dp_baies < 0)
            { 
                throw new System.ArgumentException("Le paramètre ne peut pas avoir une valeur inférieure à 0", nameof(dp_baies));
            }
            if (dp_portes < 0)
            {
                throw new System.ArgumentException("Le paramètre ne peut pas avoir une valeur inférieure à 0", nameof(dp_portes));
            }
            if (dp_PT < 0)
            {
                throw new System.ArgumentException("Le paramètre ne peut pas avoir une valeur inférieure à 0", nameof(dp_PT));
            }

            // SH is only validated here and is not used in the sum.
            if (SH <= 0)
            {
                throw new System.ArgumentException("Le paramètre ne peut pas avoir une valeur inférieure à 0", nameof(SH));
            }

            // Unlike the other loss terms, DR must be strictly positive. The exception reports its
            // parameter name as "aRA".
            if (DR <= 0)
            {
                throw new System.ArgumentException("Le paramètre ne peut pas avoir une valeur inférieure à 0", "aRA");
            }
            // For example, terms of 40, 20, 15, 25, 5 and 10 sum to 115, and with DR = 30 this
            // gives GV = 145.
            GV1 = dp_mur + dp_plafond + dp_plancher + dp_baies + dp_portes + dp_PT;
            GV1 += DR;
        }
        /// <summary>
        /// Read-only, so it can only be changed by calling calcul_GV again.
        /// </summary>
        public double GV
        {
            get { return GV1; }
        }
    }


        /// <summary>
        /// Réalise une collection fortement typée de générateurs
        /// </summary>
        [ClassInterface(ClassInterfaceType.AutoDual)]
        public class Comcollections_generateur
        {
            /// <summary>
            /// Internal, so other code in the assembly can use the list directly and bypass the
            /// wrapper methods below.
            /// </summary>
            internal List<generateur> Liste;
            public Comcollections_generateur()
            {
                Liste = new List<generateur>();
            }

            /// <summary>
            /// Indexes are zero-based, and List throws ArgumentOutOfRangeException for an index
            /// outside 0 to Count-1.
            /// </summary>
            public generateur this[int index]
            {
                get
                {
                    return Liste[index];

                }
                set
                {
                    Liste[index] = value;
                }
            }

            /// <summary>
            /// la taille est dépendante de la taille de la collection
            /// </summary>
            /// <param name="value"></param>
            public virtual void Add(generateur value)
            {
                Liste.Add(value);
            }

            public virtual int Count
            {
                get
                {
                    return Liste.Count;

                }
            }

            public virtual int IndexOf(generateur value)
            {
                return Liste.IndexOf(value);

            }

            /// <summary>
            /// An index equal to Count appends the item, while any larger index throws.
            /// </summary>
            public void Insert(int index, generateur value)
            {
                Liste.Insert(index, value);

            }
            public void RemoveAt(int value)
            {
                Liste.RemoveAt(value);
            }
            /// <summary>
            /// Compares using generateur's Equals, which is reference equality unless that type
            /// overrides it.
            /// </summary>
            public bool Contains(generateur value)
            {
                return Liste.Contains(value);
            }
        }
}
