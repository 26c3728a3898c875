/*
 * Describes one individual sampling as a flat record of string properties: keys, operator and
 * technician names, pump and cassette identifiers, flow readings, duration, volume, conformity
 * notes and weather conditions. Each value is stored as text exactly as assigned, with no
 * conversion or cross-checking. Derived figures such as corrected flows, the flow difference or
 * the volume therefore stay consistent only if callers set them together. The one piece of
 * behaviour is a static sort that orders a list of these records by the numeric value of NumPompe.
 * That makes NumPompe the only property the class itself reads, and it must hold an integer on
 * every item sorted.
 */
using System;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Z_Amiante_EmpoussIndiv_PrvltIndiv
    {
        private string _id_classement_champs;
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        /// <summary>
        /// A public field rather than a property, and 0 on a new instance. The sort below ignores
        /// it, so list order and zone_order can differ after Trier_Prelevement.
        /// </summary>
        public int zone_order;

        #region "FONCTION"

        /// <summary>
        /// trie de la liste des prelevements par numéro de prélèvement
        /// </summary>
        /// <param name="_liste"></param>
        public static void Trier_Prelevement(ref List<C_Z_Amiante_EmpoussIndiv_PrvltIndiv> _liste)
        {
            // Sorts the caller's list in place by pump number parsed as an integer, so "9" comes
            // before "10", whereas ordinal string order would put "10" first. Each comparison
            // parses both values again rather than caching them.
            _liste.Sort(
                delegate (C_Z_Amiante_EmpoussIndiv_PrvltIndiv a, C_Z_Amiante_EmpoussIndiv_PrvltIndiv b)
                {
                    // int.Parse accepts surrounding whitespace and a sign, but it throws on null,
                    // on text such as "P3" or "4.5", and on values beyond the int range. A throw
                    // here aborts the whole Sort and leaves the list order unspecified. Items with
                    // equal numbers, such as two "7", may come out in either order because
                    // List.Sort is not stable.
                    return int.Parse(a.NumPompe).CompareTo(int.Parse(b.NumPompe));
                }
            );
        }

        #endregion

        #region "ELEMENT"

        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public C_Z_Amiante_EmpoussIndiv_PrvltIndiv() { }

        public C_Z_Amiante_EmpoussIndiv_PrvltIndiv(C_Z_Amiante_EmpoussIndiv_PrvltIndiv element) { }

        #endregion

        #region "CHAMPS"

        //clef
        private string _ClefComposantZEH;
        public string ClefComposantZEH
        {
            get { return _ClefComposantZEH; }
            set { _ClefComposantZEH = value; }
        }

        /// <summary>
        /// ClefComposantPrlvtIndiv has the same name as the key on
        /// C_Z_Amiante_EmpoussIndiv_Envenement, so the two types can carry a shared value. Neither
        /// this key nor ClefComposantZEH is checked for null or uniqueness here.
        /// </summary>
        private string _ClefComposantPrlvtIndiv;
        public string ClefComposantPrlvtIndiv
        {
            get { return _ClefComposantPrlvtIndiv; }
            set { _ClefComposantPrlvtIndiv = value; }
        }

        //libellé
        private string _Photo;
        /// <summary>
        /// The three photo properties hold plain strings, and no check is made on their content.
        /// </summary>
        public string Photo
        {
            get { return _Photo; }
            set { _Photo = value; }
        }

        private string _PhotoApres;
        public string PhotoApres
        {
            get { return _PhotoApres; }
            set { _PhotoApres = value; }
        }

        private string _PhotoConditionExt;
        public string PhotoConditionExt
        {
            get { return _PhotoConditionExt; }
            set { _PhotoConditionExt = value; }
        }

        private string _NomPrlvt;
        public string NomPrlvt
        {
            get { return _NomPrlvt; }
            set { _NomPrlvt = value; }
        }

        private string _NumOperateur;
        public string NumOperateur
        {
            get { return _NumOperateur; }
            set { _NumOperateur = value; }
        }

        private string _OperateurNaturePoste;
        public string OperateurNaturePoste
        {
            get { return _OperateurNaturePoste; }
            set { _OperateurNaturePoste = value; }
        }

        private string _OperateurLocPoste;
        public string OperateurLocPoste
        {
            get { return _OperateurLocPoste; }
            set { _OperateurLocPoste = value; }
        }

        private string _OperateurEnvironnement;
        public string OperateurEnvironnement
        {
            get { return _OperateurEnvironnement; }
            set { _OperateurEnvironnement = value; }
        }

        private string _NomOperateur;
        public string NomOperateur
        {
            get { return _NomOperateur; }
            set { _NomOperateur = value; }
        }

        private string _NomTechnicien;
        public string NomTechnicien
        {
            get { return _NomTechnicien; }
            set { _NomTechnicien = value; }
        }

        /// <summary>
        /// The only property read inside this class. Trier_Prelevement parses it as an int, so a
        /// value that is not a whole number makes that sort throw.
        /// </summary>
        private string _NumPompe;
        public string NumPompe
        {
            get { return _NumPompe; }
            set { _NumPompe = value; }
        }

        /// <summary>
        /// The indice variants below (HD, HF, VD and VF) are independent strings and are not used
        /// by the sort. Only NumPompe decides the order.
        /// </summary>
        private string _NumPompeIndice;
        public string NumPompeIndice
        {
            get { return _NumPompeIndice; }
            set { _NumPompeIndice = value; }
        }
        private string _NumPompeIndiceHD;
        public string NumPompeIndiceHD
        {
            get { return _NumPompeIndiceHD; }
            set { _NumPompeIndiceHD = value; }
        }
        private string _NumPompeIndiceHF;
        public string NumPompeIndiceHF
        {
            get { return _NumPompeIndiceHF; }
            set { _NumPompeIndiceHF = value; }
        }
        private string _NumPompeIndiceVD;
        public string NumPompeIndiceVD
        {
            get { return _NumPompeIndiceVD; }
            set { _NumPompeIndiceVD = value; }
        }
        private string _NumPompeIndiceVF;
        /// <summary>
        /// The public name ends in a lowercase f, unlike its field and the HD, HF and VD siblings.
        /// Any access by name, reflection or data binding must use the spelling NumPompeIndiceVf.
        /// </summary>
        public string NumPompeIndiceVf
        {
            get { return _NumPompeIndiceVF; }
            set { _NumPompeIndiceVF = value; }
        }

        private string _NumCassette;
        public string NumCassette
        {
            get { return _NumCassette; }
            set { _NumCassette = value; }
        }

        private string _NumFiltre;
        public string NumFiltre
        {
            get { return _NumFiltre; }
            set { _NumFiltre = value; }
        }

        private string _Debitmetre;
        public string Debitmetre
        {
            get { return _Debitmetre; }
            set { _Debitmetre = value; }
        }

        private string _BlancChantier;
        public string BlancChantier
        {
            get { return _BlancChantier; }
            set { _BlancChantier = value; }
        }

        private string _BlancFiltre;
        public string BlancFiltre
        {
            get { return _BlancFiltre; }
            set { _BlancFiltre = value; }
        }

        private string _BlancPrepa;
        public string BlancPrepa
        {
            get { return _BlancPrepa; }
            set { _BlancPrepa = value; }
        }

        /// <summary>
        /// The initial flow, its three numbered readings and a corrected value are separate
        /// strings. Nothing here averages the readings or fills DebitInit_corrige, so each must be
        /// assigned explicitly.
        /// </summary>
        private string _DebitInit;
        public string DebitInit
        {
            get { return _DebitInit; }
            set { _DebitInit = value; }
        }

        private string _DebitInit_1;
        public string DebitInit_1
        {
            get { return _DebitInit_1; }
            set { _DebitInit_1 = value; }
        }
        private string _DebitInit_2;
        public string DebitInit_2
        {
            get { return _DebitInit_2; }
            set { _DebitInit_2 = value; }
        }
        private string _DebitInit_3;
        public string DebitInit_3
        {
            get { return _DebitInit_3; }
            set { _DebitInit_3 = value; }
        }
        private string _DebitInit_corrige;
        public string DebitInit_corrige
        {
            get { return _DebitInit_corrige; }
            set { _DebitInit_corrige = value; }
        }
        /// <summary>
        /// The final flow mirrors the initial group: three readings and a corrected value, none
        /// derived from the others.
        /// </summary>
        private string _DebitFinal;
        public string DebitFinal
        {
            get { return _DebitFinal; }
            set { _DebitFinal = value; }
        }

        private string _DebitFinal_1;
        public string DebitFinal_1
        {
            get { return _DebitFinal_1; }
            set { _DebitFinal_1 = value; }
        }
        private string _DebitFinal_2;
        public string DebitFinal_2
        {
            get { return _DebitFinal_2; }
            set { _DebitFinal_2 = value; }
        }
        private string _DebitFinal_3;
        public string DebitFinal_3
        {
            get { return _DebitFinal_3; }
            set { _DebitFinal_3 = value; }
        }
        private string _DebitFinal_corrige;
        public string DebitFinal_corrige
        {
            get { return _DebitFinal_corrige; }
            set { _DebitFinal_corrige = value; }
        }
        /// <summary>
        /// DifferenceDebit is not computed from the initial and final flows. It holds whatever was
        /// assigned and can disagree with them.
        /// </summary>
        private string _DifferenceDebit;
        public string DifferenceDebit
        {
            get { return _DifferenceDebit; }
            set { _DifferenceDebit = value; }
        }

        private string _DureeTotale;
        public string DureeTotale
        {
            get { return _DureeTotale; }
            set { _DureeTotale = value; }
        }

        /// <summary>
        /// Volume is stored independently of DureeTotale and the flows, so a change to either
        /// leaves Volume stale until the caller resets it.
        /// </summary>
        private string _Volume;
        public string Volume
        {
            get { return _Volume; }
            set { _Volume = value; }
        }

        private string _Commentaires;
        public string Commentaires
        {
            get { return _Commentaires; }
            set { _Commentaires = value; }
        }

        private string _Carrence;
        public string Carrence
        {
            get { return _Carrence; }
            set { _Carrence = value; }
        }

        private string _Codification;
        public string Codification
        {
            get { return _Codification; }
            set { _Codification = value; }
        }

        private string _Justification;
        public string Justification
        {
            get { return _Justification; }
            set { _Justification = value; }
        }

        private string _JustificationConformité;
        /// <summary>
        /// This identifier contains an accented é while JustificationConformite_detail does not, so
        /// name-based lookups must match each spelling exactly.
        /// </summary>
        public string JustificationConformité
        {
            get { return _JustificationConformité; }
            set { _JustificationConformité = value; }
        }

        private string _JustificationConformite_detail;
        public string JustificationConformite_detail
        {
            get { return _JustificationConformite_detail; }
            set { _JustificationConformite_detail = value; }
        }

        /// <summary>
        /// ConformitePrvt and Conformite2Prvt are two separate free-text verdicts. No rule here
        /// ties them to each other or to the justification fields.
        /// </summary>
        private string _ConformitePrvt;
        public string ConformitePrvt
        {
            get { return _ConformitePrvt; }
            set { _ConformitePrvt = value; }
        }

        private string _Conformite2Prvt;
        public string Conformite2Prvt
        {
            get { return _Conformite2Prvt; }
            set { _Conformite2Prvt = value; }
        }

        private string _Type;
        public string Type
        {
            get { return _Type; }
            set { _Type = value; }
        }

        /// <summary>
        /// The weather readings, from pressure through dew point, are kept as raw text, so units
        /// and number formats are not fixed by this class.
        /// </summary>
        private string _Pression;
        public string Pression
        {
            get { return _Pression; }
            set { _Pression = value; }
        }
        private string _TempExt;
        public string TempExt
        {
            get { return _TempExt; }
            set { _TempExt = value; }
        }
        private string _StationMeteo;
        public string StationMeteo
        {
            get { return _StationMeteo; }
            set { _StationMeteo = value; }
        }

        private string _VentForce;
        public string VentForce
        {
            get { return _VentForce; }
            set { _VentForce = value; }
        }

        private string _VentDirection;
        public string VentDirection
        {
            get { return _VentDirection; }
            set { _VentDirection = value; }
        }

        private string _Humidite;
        public string Humidite
        {
            get { return _Humidite; }
            set { _Humidite = value; }
        }
        private string _Pluviometrie;
        public string Pluviometrie
        {
            get { return _Pluviometrie; }
            set { _Pluviometrie = value; }
        }
        /// <summary>
        /// The last weather field; like the others, it stays null until assigned.
        /// </summary>
        private string _PtRosee;
        public string PtRosee
        {
            get { return _PtRosee; }
            set { _PtRosee = value; }
        }

        #endregion
    }
}
