/*
 * Holds a fixed list of six entries, each with a two-digit IdMoyen from "01" to "06" and a
 * snake_case NomMoyen. The list is built in code on the first read of
 * General_Moyen_Mettre_En_Oeuvre. Building first calls
 * ModuleBDD_CacheTorlavo.InitierValeurParDefaut_OrdreTri, as the DPE test-case list does.
 */
using Torlavo.OutilsADP.Common.BDD.Controlleur;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_General_Moyen_Mettre_En_Oeuvre
    {
        private string _IdMoyen;
        private string _NomMoyen;


        public C_General_Moyen_Mettre_En_Oeuvre()
        {

        }
        /// <summary>
        /// Sets both values through the properties. The build method does not use this constructor
        /// and fills entries through initializers instead.
        /// </summary>
        public C_General_Moyen_Mettre_En_Oeuvre(string idMoyen, string nomMoyen)
        {
            IdMoyen = idMoyen;
            NomMoyen = nomMoyen;
        }

        public string IdMoyen
        {
            get
            {
                return _IdMoyen;
            }
            set
            {
                _IdMoyen = value;
            }
        }
        public string NomMoyen
        {
            get
            {
                return _NomMoyen;
            }
            set
            {
                _NomMoyen = value;
            }
        }


    }
    public class Liste_General_Moyen_Mettre_En_Oeuvre
    {
        static List<C_General_Moyen_Mettre_En_Oeuvre> _General_Moyen_Mettre_En_Oeuvre;


        /// <summary>
        /// Each call runs InitierValeurParDefaut_OrdreTri again and then replaces the field with a
        /// new list, discarding any list assigned through a setter.
        /// </summary>
        public static void Creer_Liste_General_Moyen_Mettre_En_Oeuvre()
        {
            ModuleBDD_CacheTorlavo.InitierValeurParDefaut_OrdreTri();

            _General_Moyen_Mettre_En_Oeuvre = new List<C_General_Moyen_Mettre_En_Oeuvre>() {
                new C_General_Moyen_Mettre_En_Oeuvre() { IdMoyen = "01", NomMoyen = "plan_cadastral" },
                new C_General_Moyen_Mettre_En_Oeuvre() { IdMoyen = "02", NomMoyen = "photos" },
                new C_General_Moyen_Mettre_En_Oeuvre() { IdMoyen = "03", NomMoyen = "appareil_photo_numerique" },
                new C_General_Moyen_Mettre_En_Oeuvre() { IdMoyen = "04", NomMoyen = "apport_visite" },
                new C_General_Moyen_Mettre_En_Oeuvre() { IdMoyen = "05", NomMoyen = "acces_espace_professionnel" },
                new C_General_Moyen_Mettre_En_Oeuvre() { IdMoyen = "06", NomMoyen = "bdd_tracor" }
            };
        }
        /// <summary>
        /// Builds when the field is null, so the first read makes the ModuleBDD_CacheTorlavo call
        /// as a side effect.
        /// </summary>
        public static List<C_General_Moyen_Mettre_En_Oeuvre> General_Moyen_Mettre_En_Oeuvre
        {
            get
            {
                if (_General_Moyen_Mettre_En_Oeuvre == null)
                    Creer_Liste_General_Moyen_Mettre_En_Oeuvre();
                return _General_Moyen_Mettre_En_Oeuvre;
            }
            set
            {
                _General_Moyen_Mettre_En_Oeuvre = value;
            }

        }
        /// <summary>
        /// Does not build, so it reads null until the list exists and never makes the
        /// ModuleBDD_CacheTorlavo call.
        /// </summary>
        public static List<C_General_Moyen_Mettre_En_Oeuvre> General_Moyen_Mettre_En_Oeuvre_SansCreation
        {
            get
            {
                return _General_Moyen_Mettre_En_Oeuvre;
            }
            set
            {
                _General_Moyen_Mettre_En_Oeuvre = value;
            }

        }
    }
}
