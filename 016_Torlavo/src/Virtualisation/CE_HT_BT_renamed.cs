/*
 * Two record types each hold one row of an electrical inspection report as strings, with no
 * parsing or validation of any field. Each type has a static helper that orders a list of its
 * records by id_classement_champs. Callers pass the list by reference because the helper puts a
 * new sorted list in the caller's variable rather than rearranging the existing one.
 */
using System.Collections.Generic;
using System.Linq;
using System.Data;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Every value, even numeric-looking ones such as voltages, currents and power, is kept as
    /// text, so any arithmetic or unit handling happens elsewhere.
    /// </summary>
    public class C_Z_Control_Elec_Reperage_HT
    {
        /// <summary>
        /// Backing field for id_classement_champs, the only key the sort helper reads.
        /// </summary>
        string _id_classement_champs;
        public string ClefComposant { get; set; }
        public string ClefComposantZone { get; set; }
        public string Ordre { get; set; }
        /// <summary>
        /// Zone is a public field, not a property, so code that lists members through properties,
        /// such as reflection-based binding, will not see it.
        /// </summary>
        public string Zone;
        public string Designation { get; set; }
        public string Utilisation { get; set; }
        public string Marque { get; set; }
        public string TensionPrimaire { get; set; }
        public string TensionSecondaire { get; set; }
        public string NumeroConstructeur { get; set; }
        public string IntensitePrimaire { get; set; }
        public string IntensiteSecondaire { get; set; }
        public string Puissance { get; set; }
        public string Couplage { get; set; }
        public string Ucc { get; set; }
        public string Refroidissement { get; set; }
        public string Schema { get; set; }
        public string LimiteurSurtension { get; set; }
        public string LimiteurType { get; set; }
        public string LimiteurCalibre { get; set; }
        public string DispositifProtectionPrimaire_Disjoncteur { get; set; }
        public string DispositifProtectionPrimaire_Fusible { get; set; }
        public string DispositifProtectionSecondaire_Disjoncteur { get; set; }
        public string DispositifProtectionSecondaire_Fusible { get; set; }
        public string DispositifProtection_Defauts { get; set; }
        public string VueAnneePasse { get; set; }
        public string NumeroArticle { get; set; }
        public string Anomalie { get; set; }
        public string Preconisation { get; set; }
        public string Photo { get; set; }
        public string LocalisationPlan { get; set; }
        public string Num_anomalie { get; set; }
        public string LocalisationZone { get; set; }
        public string id_classement_champs { get => _id_classement_champs; set => _id_classement_champs = value; }

        /// <summary>
        /// Other references to the old list keep its old order. A null list makes OrderBy throw
        /// ArgumentNullException.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_Control_Elec_Reperage_HT> _liste)
        {
            // Keys compare as strings with the default comparer, so "10" comes before "2". Null
            // keys sort first, and records with equal keys keep their relative order because
            // OrderBy is stable.
            _liste = _liste.OrderBy(a => a.id_classement_champs).ToList();
        }
    }

    /// <summary>
    /// Same text-only record shape as the class above, with its own set of columns and the same
    /// sort helper.
    /// </summary>
    public class C_Z_Control_Elec_General_BT
    {
        string _id_classement_champs;
        public string ClefComposant { get; set; }
        /// <summary>
        /// Also a public field, so property-based member listing skips it.
        /// </summary>
        public string Zone;
        public string Designation { get; set; }
        public string Origine { get; set; }
        public string Schema { get; set; }
        public string NatureCourant { get; set; }
        public string NatureSource { get; set; }
        public string PuissanceUtilisable { get; set; }
        public string Prise { get; set; }
        public string PriseCircuit { get; set; }
        public string Protection_ReseauUnique { get; set; }
        public string Protection_Interconnections { get; set; }
        public string Protection_LEP { get; set; }
        public string Protection_NoLEP { get; set; }
        public string Protection_NoLEPLocalisee { get; set; }
        public string MiseTerre { get; set; }
        public string DispositionsMiseSousTension { get; set; }
        public string DispositionsSpeciales_SO { get; set; }
        public string ProtectionSeparationCircuits { get; set; }
        public string ProtectionTBT_SO { get; set; }
        public string ProtectionTBT_TBTS { get; set; }
        public string ProtectionTBT_Eclairage { get; set; }
        public string ProtectionTBT { get; set; }
        public string InstallationsDiverses_SO { get; set; }
        public string InstallationsDiverses_Canalisations { get; set; }
        public string InstallationsDiverses_Amont { get; set; }
        public string InstallationsDiverses { get; set; }
        public string id_classement_champs { get => _id_classement_champs; set => _id_classement_champs = value; }

        public static void Trier_id_classement_champs(ref List<C_Z_Control_Elec_General_BT> _liste)
        {
            // Same ordering rules as the other helper: text comparison, nulls first, stable ties,
            // and a new list replacing the caller's reference.
            _liste = _liste.OrderBy(a => a.id_classement_champs).ToList();
        }
    }
}
