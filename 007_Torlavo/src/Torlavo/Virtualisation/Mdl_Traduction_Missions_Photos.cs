/*
 * Holds string tables for photo and plan handling in two nested classes of static string fields.
 * Each field is filled once, when its class is first used, by calling L3hoFlcqP6 on
 * WP6RZJql8gZrNhVA9v with a fixed integer argument. The outer module exposes only three keyword
 * methods, each of which returns null, and a static constructor that calls prXoP4RuYp and then
 * iXLoKRSpAw. Each nested class's static constructor repeats those two calls and adds
 * lVqKDQrzRIEXH before any lookup, because using a nested type does not run the outer type's
 * static constructor.
 */
using dg3ypDAonQcOidMs0w;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;



namespace Torlavo.Virtualisation
{
  /// <summary>
  /// The StandardModule attribute marks this sealed, all-static class as a Visual Basic module, so
  /// Visual Basic callers can use its members without naming the class; C# callers still need the
  /// full name.
  /// </summary>
  [StandardModule]
  public sealed class Mdl_Traduction_Missions_Photos
  {
    /// <summary>
    /// Returns null on every call, so any caller that concatenates, compares or dereferences the
    /// result must handle null itself.
    /// </summary>
    public static string Traduction_Presentation_keyWord()
    {

      // Null is the only value this method produces; nothing is looked up or cached, and the
      // static constructor's calls have no effect on this result.
      return null;
    }

    /// <summary>
    /// Like Traduction_Presentation_keyWord, this always returns null and reads no state, so every
    /// caller gets the same null whether or not the tables below have been initialised.
    /// </summary>
    public static string Traduction_Axonometrie_keyWord()
    {

      return null;
    }

    /// <summary>
    /// Also returns null unconditionally. None of the three keyword methods reads the fields of the
    /// nested classes, so calling them never triggers those classes' static constructors.
    /// </summary>
    public static string Traduction_Plan_2D_keyWord()
    {

      return null;
    }

        /// <summary>
        /// Runs once per application domain, before the first access to a member of this outer
        /// class. It does not fill any field, because this class has no fields of its own.
        /// </summary>
        static Mdl_Traduction_Missions_Photos()
        {
          // The order is prXoP4RuYp first, then iXLoKRSpAw, the same order both nested static
          // constructors use. Keep that order if more setup calls are added.
          dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.prXoP4RuYp();
          dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.iXLoKRSpAw();
        }

        /// <summary>
        /// Static string fields in three prefix groups: unprefixed, ZZ_US_ and ZZ_ES_. The last two
        /// repeat the unprefixed names. The fields are neither readonly nor constants, so any code
        /// in the assembly can overwrite a value after initialisation, and the new value is then
        /// seen everywhere.
        /// </summary>
        internal class C_TypesPhotoPlan
    {

      /// <summary>
      /// Every field below starts as null and gets its value only inside the static constructor.
      /// Reading any field, including through another field's name, runs that constructor first, so
      /// callers never see the null default.
      /// </summary>
      internal static string Amiante;

      internal static string Amiante_Strategie;

      internal static string Termites;

      internal static string Loi_Carrez;

      internal static string Plomb;

      internal static string PbEau;

      internal static string Assainissement;

      internal static string Piscine;

      internal static string Gaz;

      internal static string Electricité;

      internal static string DTG;

      internal static string DPE;

      internal static string PTZ;

      internal static string ERNMT;

      internal static string CertifHabilitabilite;

      internal static string Etat_des_lieux;

      internal static string Ascenseur;

      internal static string Radon;

      internal static string Incendie;

      /// <summary>
      /// IncendieDAFF exists only in the unprefixed group. The ZZ_US_ and ZZ_ES_ groups go from
      /// Incendie straight to Handicape, so code that picks a field by adding a prefix to this name
      /// has no match.
      /// </summary>
      internal static string IncendieDAFF;

      internal static string Handicape;

      internal static string DPN;

      internal static string Infiltrométrie;

      internal static string Amiante_ApTvx;

      internal static string Déchets;

      internal static string Plomb_ApTvx;

      internal static string Amiante_Emp;

      internal static string Tantieme;

      internal static string Climatisation;

      internal static string Ctrl_Périod_Gaz;

      internal static string Risques_Pro;

      internal static string Ctrl_Périod_Elec;

      /// <summary>
      /// DPE_plus is filled by the same lookup argument as DPE, so the two fields receive the
      /// results of identical calls.
      /// </summary>
      internal static string DPE_plus;

      internal static string Ctrl_Périod_Levage;

      internal static string Hotel;

      internal static string Logement_Décent;

      internal static string RT2012;

      internal static string MdlInterne;

      internal static string HomeInspection;

      internal static string HomeInspection4PT;

      internal static string HomeInspectionWind;

      internal static string DevSpe;

      internal static string Amiante_Hap;

      internal static string Mold;

      /// <summary>
      /// The ZZ_US_ group follows the unprefixed names in the same order, except for IncendieDAFF.
      /// Its values come from separate lookup arguments unless a comment in the constructor says
      /// otherwise.
      /// </summary>
      internal static string ZZ_US_Amiante;

      internal static string ZZ_US_Amiante_Strategie;

      internal static string ZZ_US_Termites;

      internal static string ZZ_US_Loi_Carrez;

      internal static string ZZ_US_Plomb;

      internal static string ZZ_US_PbEau;

      internal static string ZZ_US_Assainissement;

      internal static string ZZ_US_Piscine;

      internal static string ZZ_US_Gaz;

      internal static string ZZ_US_Electricité;

      internal static string ZZ_US_DTG;

      internal static string ZZ_US_DPE;

      internal static string ZZ_US_PTZ;

      internal static string ZZ_US_ERNMT;

      internal static string ZZ_US_CertifHabilitabilite;

      internal static string ZZ_US_Etat_des_lieux;

      internal static string ZZ_US_Ascenseur;

      internal static string ZZ_US_Radon;

      internal static string ZZ_US_Incendie;

      internal static string ZZ_US_Handicape;

      internal static string ZZ_US_DPN;

      internal static string ZZ_US_Infiltrométrie;

      internal static string ZZ_US_Amiante_ApTvx;

      internal static string ZZ_US_Déchets;

      internal static string ZZ_US_Plomb_ApTvx;

      internal static string ZZ_US_Amiante_Emp;

      internal static string ZZ_US_Tantieme;

      internal static string ZZ_US_Climatisation;

      internal static string ZZ_US_Ctrl_Périod_Gaz;

      internal static string ZZ_US_Risques_Pro;

      internal static string ZZ_US_Ctrl_Périod_Elec;

      internal static string ZZ_US_DPE_plus;

      internal static string ZZ_US_Ctrl_Périod_Levage;

      internal static string ZZ_US_Hotel;

      internal static string ZZ_US_Logement_Décent;

      internal static string ZZ_US_RT2012;

      internal static string ZZ_US_MdlInterne;

      internal static string ZZ_US_HomeInspection;

      internal static string ZZ_US_HomeInspection4PT;

      internal static string ZZ_US_HomeInspectionWind;

      internal static string ZZ_US_DevSpe;

      internal static string ZZ_US_Amiante_Hap;

      internal static string ZZ_US_Mold;

      /// <summary>
      /// The ZZ_ES_ group follows the same name order as ZZ_US_, again without an IncendieDAFF
      /// entry. Several of its fields reuse arguments from other groups, as noted at their
      /// assignments.
      /// </summary>
      internal static string ZZ_ES_Amiante;

      internal static string ZZ_ES_Amiante_Strategie;

      internal static string ZZ_ES_Termites;

      internal static string ZZ_ES_Loi_Carrez;

      internal static string ZZ_ES_Plomb;

      internal static string ZZ_ES_PbEau;

      internal static string ZZ_ES_Assainissement;

      internal static string ZZ_ES_Piscine;

      internal static string ZZ_ES_Gaz;

      internal static string ZZ_ES_Electricité;

      internal static string ZZ_ES_DTG;

      internal static string ZZ_ES_DPE;

      internal static string ZZ_ES_PTZ;

      internal static string ZZ_ES_ERNMT;

      internal static string ZZ_ES_CertifHabilitabilite;

      internal static string ZZ_ES_Etat_des_lieux;

      internal static string ZZ_ES_Ascenseur;

      internal static string ZZ_ES_Radon;

      internal static string ZZ_ES_Incendie;

      internal static string ZZ_ES_Handicape;

      internal static string ZZ_ES_DPN;

      internal static string ZZ_ES_Infiltrométrie;

      internal static string ZZ_ES_Amiante_ApTvx;

      internal static string ZZ_ES_Déchets;

      internal static string ZZ_ES_Plomb_ApTvx;

      internal static string ZZ_ES_Amiante_Emp;

      internal static string ZZ_ES_Tantieme;

      internal static string ZZ_ES_Climatisation;

      internal static string ZZ_ES_Ctrl_Périod_Gaz;

      internal static string ZZ_ES_Risques_Pro;

      internal static string ZZ_ES_Ctrl_Périod_Elec;

      internal static string ZZ_ES_DPE_plus;

      internal static string ZZ_ES_Ctrl_Périod_Levage;

      internal static string ZZ_ES_Hotel;

      internal static string ZZ_ES_Logement_Décent;

      internal static string ZZ_ES_RT2012;

      internal static string ZZ_ES_MdlInterne;

      internal static string ZZ_ES_HomeInspection;

      internal static string ZZ_ES_HomeInspection4PT;

      internal static string ZZ_ES_HomeInspectionWind;

      internal static string ZZ_ES_DevSpe;

      internal static string ZZ_ES_Amiante_Hap;

      internal static string ZZ_ES_Mold;

            /// <summary>
            /// The runtime runs this constructor once, on first access to any field of
            /// C_TypesPhotoPlan, and blocks other threads that touch the class until it finishes.
            /// If any call here throws, the runtime wraps the error in TypeInitializationException,
            /// and every later access to this class fails in the same way for the rest of the
            /// process.
            /// </summary>
            static C_TypesPhotoPlan()
            {
              // These two calls repeat the outer module's setup because the outer static
              // constructor may never have run when this nested class is first used.
              dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.prXoP4RuYp();
              dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.iXLoKRSpAw();
              // lVqKDQrzRIEXH is called only in the nested static constructors, after the two
              // shared setup calls and before the first L3hoFlcqP6 lookup. New assignments should
              // stay below this line.
              rE4lpnT863QnijKQK5.hHEYokUTtehNq5ji0d.lVqKDQrzRIEXH();
              // Each assignment passes one fixed integer to L3hoFlcqP6 and stores the string it
              // returns. No two fields in the unprefixed group share an argument except DPE and
              // DPE_plus, so changing one argument changes only the fields that use it.
              Amiante = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(26248);
              Amiante_Strategie = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489012);
              Termites = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(26584);
              Loi_Carrez = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(327756);
              Plomb = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(758418);
              PbEau = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489050);
              Assainissement = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(26324);
              Piscine = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(327802);
              Gaz = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(26410);
              Electricité = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(327690);
              DTG = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(26564);
              DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(25896);
              PTZ = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(26486);
              ERNMT = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(26396);
              CertifHabilitabilite = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489102);
              Etat_des_lieux = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(327882);
              Ascenseur = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(26302);
              Radon = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(26496);
              Incendie = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(26440);
              IncendieDAFF = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489130);
              Handicape = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(25906);
              DPN = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1148508);
              Infiltrométrie = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1148518);
              Amiante_ApTvx = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489158);
              Déchets = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489188);
              Plomb_ApTvx = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489206);
              Amiante_Emp = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489232);
              Tantieme = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(25946);
              Climatisation = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(258052);
              Ctrl_Périod_Gaz = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489258);
              Risques_Pro = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489294);
              Ctrl_Périod_Elec = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489320);
              // The argument 25896 matches the one used for DPE above. Editing either line
              // separates or joins the two values.
              DPE_plus = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(25896);
              Ctrl_Périod_Levage = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489360);
              // The argument 258168 is passed here and again for ZZ_US_Hotel and ZZ_ES_Hotel, so
              // all three Hotel fields come from identical calls.
              Hotel = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(258168);
              Logement_Décent = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(735688);
              RT2012 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(26142);
              MdlInterne = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(758432);
              // The argument 772748 is also used for ZZ_US_HomeInspection, while
              // ZZ_ES_HomeInspection uses its own argument.
              HomeInspection = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(772748);
              HomeInspection4PT = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489402);
              HomeInspectionWind = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489426);
              DevSpe = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489452);
              Amiante_Hap = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1146660);
              // The argument 772676 is shared by Mold, ZZ_US_Mold and ZZ_ES_Mold, so all three
              // Mold fields receive the result of the same call.
              Mold = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(772676);
              // The ZZ_US_ assignments run in the same order as their field declarations. Most use
              // arguments not seen in the unprefixed group; the shared ones are noted at Hotel,
              // HomeInspection and Mold.
              ZZ_US_Amiante = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(816490);
              ZZ_US_Amiante_Strategie = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489472);
              ZZ_US_Termites = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489510);
              ZZ_US_Loi_Carrez = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(816576);
              ZZ_US_Plomb = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1152354);
              ZZ_US_PbEau = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1153972);
              ZZ_US_Assainissement = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489542);
              ZZ_US_Piscine = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1152594);
              ZZ_US_Gaz = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489614);
              ZZ_US_Electricité = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489646);
              ZZ_US_DTG = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489692);
              ZZ_US_DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489766);
              ZZ_US_PTZ = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489828);
              ZZ_US_ERNMT = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489868);
              ZZ_US_CertifHabilitabilite = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489968);
              ZZ_US_Etat_des_lieux = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1153796);
              ZZ_US_Ascenseur = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(860822);
              ZZ_US_Radon = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1154068);
              ZZ_US_Incendie = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1490020);
              ZZ_US_Handicape = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1490062);
              ZZ_US_DPN = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1490116);
              ZZ_US_Infiltrométrie = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1490206);
              ZZ_US_Amiante_ApTvx = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1490242);
              ZZ_US_Déchets = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1490324);
              ZZ_US_Plomb_ApTvx = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1490338);
              ZZ_US_Amiante_Emp = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1490410);
              ZZ_US_Tantieme = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1490440);
              ZZ_US_Climatisation = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1490466);
              ZZ_US_Ctrl_Périod_Gaz = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1490492);
              ZZ_US_Risques_Pro = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1490574);
              ZZ_US_Ctrl_Périod_Elec = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1490618);
              ZZ_US_DPE_plus = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1490670);
              ZZ_US_Ctrl_Périod_Levage = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1490742);
              // The argument is the same as for Hotel: 258168.
              ZZ_US_Hotel = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(258168);
              ZZ_US_Logement_Décent = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1490820);
              ZZ_US_RT2012 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1490858);
              ZZ_US_MdlInterne = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1156656);
              // The argument is the same as for the unprefixed HomeInspection: 772748.
              ZZ_US_HomeInspection = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(772748);
              ZZ_US_HomeInspection4PT = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1490916);
              ZZ_US_HomeInspectionWind = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1156824);
              ZZ_US_DevSpe = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1490956);
              ZZ_US_Amiante_Hap = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1490998);
              // The argument is the same as for Mold and ZZ_ES_Mold: 772676.
              ZZ_US_Mold = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(772676);
              // The ZZ_ES_ assignments also follow declaration order. This is the last group the
              // constructor fills, so every ZZ_ES_ field is assigned only after all unprefixed and
              // ZZ_US_ fields are set.
              ZZ_ES_Amiante = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(817552);
              ZZ_ES_Amiante_Strategie = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1157876);
              ZZ_ES_Termites = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491026);
              ZZ_ES_Loi_Carrez = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1158090);
              ZZ_ES_Plomb = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491046);
              ZZ_ES_PbEau = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491060);
              ZZ_ES_Assainissement = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1158806);
              ZZ_ES_Piscine = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491110);
              ZZ_ES_Gaz = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491128);
              ZZ_ES_Electricité = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491166);
              ZZ_ES_DTG = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491194);
              ZZ_ES_DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491278);
              ZZ_ES_PTZ = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491356);
              ZZ_ES_ERNMT = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491402);
              ZZ_ES_CertifHabilitabilite = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491416);
              ZZ_ES_Etat_des_lieux = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491446);
              ZZ_ES_Ascenseur = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1304814);
              ZZ_ES_Radon = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1160786);
              ZZ_ES_Incendie = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491500);
              ZZ_ES_Handicape = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491556);
              ZZ_ES_DPN = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491588);
              ZZ_ES_Infiltrométrie = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491692);
              ZZ_ES_Amiante_ApTvx = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491724);
              ZZ_ES_Déchets = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491764);
              ZZ_ES_Plomb_ApTvx = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491784);
              ZZ_ES_Amiante_Emp = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491820);
              ZZ_ES_Tantieme = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491856);
              ZZ_ES_Climatisation = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491898);
              ZZ_ES_Ctrl_Périod_Gaz = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1491928);
              ZZ_ES_Risques_Pro = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492028);
              ZZ_ES_Ctrl_Périod_Elec = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492066);
              ZZ_ES_DPE_plus = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492110);
              ZZ_ES_Ctrl_Périod_Levage = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492122);
              // The argument is the third use of 258168, after Hotel and ZZ_US_Hotel.
              ZZ_ES_Hotel = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(258168);
              ZZ_ES_Logement_Décent = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492178);
              ZZ_ES_RT2012 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492224);
              ZZ_ES_MdlInterne = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1164108);
              ZZ_ES_HomeInspection = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492270);
              // The argument 1489402 is the one used for the unprefixed HomeInspection4PT, not the
              // one used for ZZ_US_HomeInspection4PT.
              ZZ_ES_HomeInspection4PT = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489402);
              // Likewise, 1489426 matches the unprefixed HomeInspectionWind rather than
              // ZZ_US_HomeInspectionWind.
              ZZ_ES_HomeInspectionWind = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1489426);
              ZZ_ES_DevSpe = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492320);
              ZZ_ES_Amiante_Hap = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1157464);
              // This is the last assignment in C_TypesPhotoPlan. When it completes, every declared
              // field in the class has been assigned once by this constructor.
              ZZ_ES_Mold = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(772676);
            }
        }

        /// <summary>
        /// A second nested table with the same setup pattern as C_TypesPhotoPlan. Its static string
        /// fields are grouped by the prefixes FR_, US_ and ES_, and each group has the same eleven
        /// suffixes in the same order.
        /// </summary>
        internal class C_Plan_Photo_Txt_Starndards
    {

      /// <summary>
      /// All eleven suffixes (Calque_Support_des_Calques, Photo_Description, three
      /// Photo_Page_de_garde variants, Photo_Amiante_Prelevement and five Prestation entries)
      /// appear once per prefix. Code that builds a field name from a prefix and a suffix finds a
      /// match for every combination.
      /// </summary>
      internal static string FR_Calque_Support_des_Calques;

      internal static string FR_Photo_Description;

      internal static string FR_Photo_Page_de_garde;

      internal static string FR_Photo_Page_de_garde_2D;

      internal static string FR_Photo_Page_de_garde_Axonometrie;

      internal static string FR_Photo_Amiante_Prelevement;

      internal static string FR_Prestation_General;

      internal static string FR_Prestation_DPE_Sans_Mension;

      internal static string FR_Prestation_DPE_Audit;

      internal static string FR_Prestation_Amiante_TVX;

      internal static string FR_Prestation_Parasites;

      /// <summary>
      /// The US_ group mirrors the FR_ suffixes one for one. Only US_Photo_Description shares its
      /// lookup argument with an FR_ field.
      /// </summary>
      internal static string US_Calque_Support_des_Calques;

      internal static string US_Photo_Description;

      internal static string US_Photo_Page_de_garde;

      internal static string US_Photo_Page_de_garde_2D;

      internal static string US_Photo_Page_de_garde_Axonometrie;

      internal static string US_Photo_Amiante_Prelevement;

      internal static string US_Prestation_General;

      internal static string US_Prestation_DPE_Sans_Mension;

      internal static string US_Prestation_DPE_Audit;

      internal static string US_Prestation_Amiante_TVX;

      internal static string US_Prestation_Parasites;

      /// <summary>
      /// The ES_ group again mirrors the FR_ suffixes. None of its lookup arguments repeats one
      /// from the FR_ or US_ groups.
      /// </summary>
      internal static string ES_Calque_Support_des_Calques;

      internal static string ES_Photo_Description;

      internal static string ES_Photo_Page_de_garde;

      internal static string ES_Photo_Page_de_garde_2D;

      internal static string ES_Photo_Page_de_garde_Axonometrie;

      internal static string ES_Photo_Amiante_Prelevement;

      internal static string ES_Prestation_General;

      internal static string ES_Prestation_DPE_Sans_Mension;

      internal static string ES_Prestation_DPE_Audit;

      internal static string ES_Prestation_Amiante_TVX;

      internal static string ES_Prestation_Parasites;

            /// <summary>
            /// This constructor is separate from C_TypesPhotoPlan's. Using one nested class does
            /// not initialise the other, so each one repeats the full setup sequence.
            /// </summary>
            static C_Plan_Photo_Txt_Starndards()
            {
              dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.prXoP4RuYp();
              dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.iXLoKRSpAw();
              // lVqKDQrzRIEXH again runs after prXoP4RuYp and iXLoKRSpAw and before any lookup,
              // matching the order in the other nested constructor.
              rE4lpnT863QnijKQK5.hHEYokUTtehNq5ji0d.lVqKDQrzRIEXH();
              // Each field receives the string L3hoFlcqP6 returns for its fixed integer. The
              // fields are assigned group by group, FR_ then US_ then ES_.
              FR_Calque_Support_des_Calques = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492348);
              FR_Photo_Description = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(899300);
              FR_Photo_Page_de_garde = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492400);
              FR_Photo_Page_de_garde_2D = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492430);
              FR_Photo_Page_de_garde_Axonometrie = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492466);
              FR_Photo_Amiante_Prelevement = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492520);
              FR_Prestation_General = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(310954);
              FR_Prestation_DPE_Sans_Mension = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492562);
              FR_Prestation_DPE_Audit = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492598);
              FR_Prestation_Amiante_TVX = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1473620);
              FR_Prestation_Parasites = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(450356);
              US_Calque_Support_des_Calques = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492636);
              // The argument 899300 is the same one passed for FR_Photo_Description, so the FR_
              // and US_ description fields come from identical calls, while ES_Photo_Description
              // uses 899326.
              US_Photo_Description = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(899300);
              US_Photo_Page_de_garde = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492664);
              US_Photo_Page_de_garde_2D = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492688);
              US_Photo_Page_de_garde_Axonometrie = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492718);
              US_Photo_Amiante_Prelevement = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492764);
              US_Prestation_General = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(324120);
              US_Prestation_DPE_Sans_Mension = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492802);
              US_Prestation_DPE_Audit = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492854);
              US_Prestation_Amiante_TVX = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492914);
              US_Prestation_Parasites = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1492976);
              ES_Calque_Support_des_Calques = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1493030);
              // ES_Photo_Description has its own argument, 899326, unlike the US_ entry, which
              // reuses the FR_ argument.
              ES_Photo_Description = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(899326);
              ES_Photo_Page_de_garde = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1493052);
              ES_Photo_Page_de_garde_2D = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1493092);
              ES_Photo_Page_de_garde_Axonometrie = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1493138);
              ES_Photo_Amiante_Prelevement = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1493202);
              ES_Prestation_General = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1493238);
              ES_Prestation_DPE_Sans_Mension = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1493280);
              ES_Prestation_DPE_Audit = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1493342);
              ES_Prestation_Amiante_TVX = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1493416);
              // This is the final assignment. After it, every field of C_Plan_Photo_Txt_Starndards
              // holds the result of its lookup, and the constructor will not run again in this
              // process.
              ES_Prestation_Parasites = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(1493458);
            }
        }
  }
}
