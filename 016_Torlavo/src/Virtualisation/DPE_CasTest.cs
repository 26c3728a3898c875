/*
 * Keeps a fixed catalogue of DPE test cases and exposes it as a lazily built static list.
 * Creer_DPE_CasTest builds twenty-four C_DPE_CasTest entries in code, twelve of type "eco" and
 * twelve of type "act". It keeps those whose isCasTest flag passes FctGlobal.strPrincipalActif,
 * orders them by the converted indice_cas_test and stores the result in a static field. The
 * DPE_CasTest property builds the list on first read, while DPE_CasTest_SansCreation reads or
 * replaces the same field without ever building it.
 */
using Torlavo.OutilsADP.Common.BDD.Controlleur;
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// One entry of the test-case catalogue. Every field is text, including the isCasTest and
    /// isAudit flags, which the entries built here set to "0" or "1", and conso, which holds a
    /// number as text such as "113".
    /// </summary>
    public class C_DPE_CasTest
    {
        private string _type_cas_test;
        private string _isCasTest;
        private string _isAudit;
        private string _indice_cas_test;
        private string _nom_cas_test;
        private string _Description;
        private string _conso;
        /// <summary>
        /// A public field, not a property. Creer_DPE_CasTest never sets it, so entries it builds
        /// leave it null until other code assigns a button.
        /// </summary>
        public VIBlend.WinForms.Controls.vButton boutonVbnet;
        /// <summary>
        /// In the built entries the button name follows "b_" plus type plus "_" plus index; for
        /// example type "eco" with index "3" gives "b_eco_3".
        /// </summary>
        private string _nom_bouton;

        public string type_cas_test
        {
            get
            {
                return _type_cas_test;
            }
            set
            {
                _type_cas_test = value;
            }
        }
        public string isCasTest
        {
            get
            {
                return _isCasTest;
            }
            set
            {
                _isCasTest = value;
            }
        }
        public string isAudit
        {
            get
            {
                return _isAudit;
            }
            set
            {
                _isAudit = value;
            }
        }
        public string indice_cas_test
        {
            get
            {
                return _indice_cas_test;
            }
            set
            {
                _indice_cas_test = value;
            }
        }
        public string nom_cas_test
        {
            get
            {
                return _nom_cas_test;
            }
            set
            {
                _nom_cas_test = value;
            }
        }
        public string Description
        {
            get
            {
                return _Description;
            }
            set
            {
                _Description = value;
            }
        }
        public string conso
        {
            get
            {
                return _conso;
            }
            set
            {
                _conso = value;
            }
        }
        public string nom_bouton
        {
            get
            {
                return _nom_bouton;
            }
            set
            {
                _nom_bouton = value;
            }
        }
    }

    /// <summary>
    /// Static holder for the filtered test-case list. Both properties share the single static
    /// field, so a value set through either one is seen by the other.
    /// </summary>
    public class Liste_DPE_CasTest
    {
        static List<C_DPE_CasTest> _DPE_CasTest;


        /// <summary>
        /// Rebuilds the list from scratch on every call and replaces whatever the field held,
        /// including a list assigned through a setter.
        /// </summary>
        public static void Creer_DPE_CasTest()
        {
            // Called before the entries are built on every rebuild, as
            // Creer_Liste_General_Moyen_Mettre_En_Oeuvre also does.
            ModuleBDD_CacheTorlavo.InitierValeurParDefaut_OrdreTri();
            // Only the first three eco entries have isCasTest "1" and real names and descriptions.
            // Every other entry has isCasTest "0", empty text and conso "0".
            List<C_DPE_CasTest> liste = new List<C_DPE_CasTest>() {
                new C_DPE_CasTest() {
                    type_cas_test = "eco",
                    isCasTest = "1"  ,
                    isAudit = "0"  ,
                    indice_cas_test = "1",
                    nom_cas_test= "Morel & Garnier",
                    Description = "Rénovation des murs, plancher, menuiseries et ventilation hybride",
                    nom_bouton = "b_eco_1",
                    conso = "113", },
                new C_DPE_CasTest() {
                    type_cas_test = "eco",
                    isCasTest = "1"  ,
                    isAudit = "1"  ,
                    indice_cas_test = "2",
                    nom_cas_test= "Fabre & Rousseau",
                    Description = "Rénovation des murs, plancher, menuiseries et ventilation hybride sur les pièces humides",
                    nom_bouton = "b_eco_2",
                    conso = "103", },
                new C_DPE_CasTest() {
                    type_cas_test = "eco",
                    isCasTest = "1"  ,
                    isAudit = "1"  ,
                     indice_cas_test = "3",
                    nom_cas_test= "Blanc & Mercier",
                    Description = "Rénovation des murs, plancher, menuiseries et ventilation hybride sur les espaces protégés",
                    nom_bouton = "b_eco_3",
                    conso = "100", },
                new C_DPE_CasTest() {
                    type_cas_test = "eco", isCasTest = "0"  , isAudit = "0"  , indice_cas_test = "4", nom_cas_test= "", Description = "", nom_bouton = "b_eco_4", conso = "0", },
                new C_DPE_CasTest() {
                    type_cas_test = "eco", isCasTest = "0"  , isAudit = "0"  , indice_cas_test = "5", nom_cas_test= "", Description = "", nom_bouton = "b_eco_5", conso = "0", },
                new C_DPE_CasTest() {
                    type_cas_test = "eco", isCasTest = "0"  , isAudit = "1"  , indice_cas_test = "6", nom_cas_test= "", Description = "", nom_bouton = "b_eco_6", conso = "0", },
                new C_DPE_CasTest() {
                    type_cas_test = "eco", isCasTest = "0"  , isAudit = "1"  , indice_cas_test = "7", nom_cas_test= "", Description = "", nom_bouton = "b_eco_7", conso = "0", },
                new C_DPE_CasTest() {
                    type_cas_test = "eco", isCasTest = "0"  , isAudit = "1"  , indice_cas_test = "8", nom_cas_test= "", Description = "", nom_bouton = "b_eco_8", conso = "0", },
                new C_DPE_CasTest() {
                    type_cas_test = "eco", isCasTest = "0"  , isAudit = "1"  , indice_cas_test = "9", nom_cas_test= "", Description = "", nom_bouton = "b_eco_9", conso = "0", },
                new C_DPE_CasTest() {
                    type_cas_test = "eco", isCasTest = "0"  , isAudit = "0"  , indice_cas_test = "10", nom_cas_test= "", Description = "", nom_bouton = "b_eco_10", conso = "0", },
                new C_DPE_CasTest() {
                    type_cas_test = "eco", isCasTest = "0"  , isAudit = "0"  , indice_cas_test = "11", nom_cas_test= "", Description = "", nom_bouton = "b_eco_11", conso = "0", },
                new C_DPE_CasTest() {
                    type_cas_test = "eco", isCasTest = "0"  , isAudit = "0"  , indice_cas_test = "12", nom_cas_test= "", Description = "", nom_bouton = "b_eco_12", conso = "0", },
                new C_DPE_CasTest() {
                    type_cas_test = "act", isCasTest = "0"  , isAudit = "0"  , indice_cas_test = "1", nom_cas_test= "", Description = "", nom_bouton = "b_act_1", conso = "0", },
                new C_DPE_CasTest() {
                    type_cas_test = "act", isCasTest = "0"  , isAudit = "0"  , indice_cas_test = "2", nom_cas_test= "", Description = "", nom_bouton = "b_act_2", conso = "0", },
                new C_DPE_CasTest() {
                    type_cas_test = "act", isCasTest = "0"  , isAudit = "0"  , indice_cas_test = "3", nom_cas_test= "", Description = "", nom_bouton = "b_act_3", conso = "0", },
                new C_DPE_CasTest() {
                    type_cas_test = "act", isCasTest = "0"  , isAudit = "0"  , indice_cas_test = "4", nom_cas_test= "", Description = "", nom_bouton = "b_act_4", conso = "0", },
                new C_DPE_CasTest() {
                    type_cas_test = "act", isCasTest = "0"  , isAudit = "0"  , indice_cas_test = "5", nom_cas_test= "", Description = "", nom_bouton = "b_act_5", conso = "0", },
                new C_DPE_CasTest() {
                    type_cas_test = "act", isCasTest = "0"  , isAudit = "0"  , indice_cas_test = "6", nom_cas_test= "", Description = "", nom_bouton = "b_act_6", conso = "0", },
                new C_DPE_CasTest() {
                    type_cas_test = "act", isCasTest = "0"  , isAudit = "0"  , indice_cas_test = "7", nom_cas_test= "", Description = "", nom_bouton = "b_act_7", conso = "0", },
                new C_DPE_CasTest() {
                    type_cas_test = "act", isCasTest = "0"  , isAudit = "0"  , indice_cas_test = "8", nom_cas_test= "", Description = "", nom_bouton = "b_act_8", conso = "0", },
                new C_DPE_CasTest() {
                    type_cas_test = "act", isCasTest = "0"  , isAudit = "0"  , indice_cas_test = "9", nom_cas_test= "", Description = "", nom_bouton = "b_act_9", conso = "0", },
                new C_DPE_CasTest() {
                    type_cas_test = "act", isCasTest = "0"  , isAudit = "0"  , indice_cas_test = "10", nom_cas_test= "", Description = "", nom_bouton = "b_act_10", conso = "0", },
                new C_DPE_CasTest() {
                    type_cas_test = "act", isCasTest = "0"  , isAudit = "0"  , indice_cas_test = "11", nom_cas_test= "", Description = "", nom_bouton = "b_act_11", conso = "0", },
                new C_DPE_CasTest() {
                    type_cas_test = "act", isCasTest = "0"  , isAudit = "0"  , indice_cas_test = "12", nom_cas_test= "", Description = "", nom_bouton = "b_act_12", conso = "0", }
                };
            // Filters first, then sorts. The key is Conversion.Ent of indice_cas_test rather than
            // the raw string, because a plain text order would put "10" and "11" before "2".
            // OrderBy is stable, so if entries of both types pass the filter, equal indices such
            // as "1" keep the eco entry ahead of the act entry, as declared. ToList makes a new
            // list, and that list becomes the shared field.
            _DPE_CasTest = liste.Where(u => FctGlobal.strPrincipalActif(u.isCasTest))
                    .OrderBy(o => Conversion.Ent(o.indice_cas_test))
                    .ToList();
            // Drops the local reference to the unfiltered list. The stored field refers only to
            // the filtered copy made by ToList.
            liste = null;

        }
        /// <summary>
        /// On the first read, or on any read after the field is set to null, this calls
        /// Creer_DPE_CasTest. When no entry passes the filter, it returns an empty list rather than
        /// null.
        /// </summary>
        public static List<C_DPE_CasTest> DPE_CasTest
        {
            get
            {
                if (_DPE_CasTest == null)
                    Creer_DPE_CasTest();
                return _DPE_CasTest;
            }
            set
            {
                _DPE_CasTest = value;
            }

        }
        /// <summary>
        /// Reads the field without building it, so it returns null before the first build or after
        /// null is assigned. Its setter writes the same field as DPE_CasTest.
        /// </summary>
        public static List<C_DPE_CasTest> DPE_CasTest_SansCreation
        {
            get
            {
                return _DPE_CasTest;
            }
            set
            {
                _DPE_CasTest = value;
            }

        }
    }
}
