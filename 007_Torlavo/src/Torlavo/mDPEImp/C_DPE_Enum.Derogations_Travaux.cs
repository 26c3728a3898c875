/*
 * Groups named string values into nested classes of C_DPE_Enum, one class per list: derogations,
 * ventilation state and derogation, component state, scenarios, steps, envelope and system
 * categories, works summaries and types, pictograms, observation types and description headings.
 * Each nested class holds only public static String fields, and its static constructor fills them.
 * The constructor first makes the same three calls on dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v and
 * rE4lpnT863QnijKQK5.hHEYokUTtehNq5ji0d, in the same order. It then sets every field from
 * WP6RZJql8gZrNhVA9v.L3hoFlcqP6 with an integer argument. The runtime runs each static constructor
 * once, before the first access to a field, so callers just read the fields.
 */
using System;
using System.Runtime.CompilerServices;
namespace Torlavo.mDPEImp
{
	#region "H_C_DPE_Enum // H_C_DPE_Enum // H_C_DPE_Enum // H_C_DPE_Enum "

	public partial class C_DPE_Enum : C_DPE_Enum_Perso
	{

		#region "class enum_derogation_technique_id"
		
		public partial class enum_derogation_technique_id
		{
            
            /// <summary>
            /// The runtime runs this constructor once per process, before the first read of any
            /// static field of this class. The three preparatory calls therefore always complete
            /// before any L3hoFlcqP6 result is stored, and no reader can see a field still unset.
            /// </summary>
            static enum_derogation_technique_id()
            {
                // These three calls open every static constructor in this file, always in this
                // order: prXoP4RuYp, then iXLoKRSpAw, then lVqKDQrzRIEXH. A new list class added
                // here follows the same sequence before its first L3hoFlcqP6 call.
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.prXoP4RuYp();
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.iXLoKRSpAw();
                rE4lpnT863QnijKQK5.hHEYokUTtehNq5ji0d.lVqKDQrzRIEXH();
                // The argument depends on the field's numeric prefix, not on its position. Every
                // _1_ field in this file gets 15138, every _2_ gets 21742 and every _3_ gets
                // 21748, whatever the list.
                _1_abscence_de_derogation = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(15138);
                _2_derogation_pour_un_ensemble_raisons_architecturales_patrimoniales_et_ou_techniques = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21742);
                _3_non_applicable_audit_copro = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21748);
            }
		}
		
		#endregion
		#region "class enum_derogation_economique_id"
		
		/// <summary>
		/// Has no instance members. An instance created with the implicit public constructor
		/// carries nothing, so the class is used only through its static fields.
		/// </summary>
		public class enum_derogation_economique_id
		{
            
            /// <summary>
            /// If any call here throws, the runtime raises TypeInitializationException for this
            /// access. Every later access to the class then fails the same way for the rest of the
            /// process, because the constructor is not run again.
            /// </summary>
            static enum_derogation_economique_id()
            {
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.prXoP4RuYp();
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.iXLoKRSpAw();
                rE4lpnT863QnijKQK5.hHEYokUTtehNq5ji0d.lVqKDQrzRIEXH();
                _1_abscence_de_derogation = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(15138);
                _2_couts_de_travaux_excessifs = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21742);
                _3_couts_de_travaux_probablement_excessifs = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21748);
                // _4_ gets 21754, the argument that every other _4_ field in this file also
                // receives.
                _4_non_applicable_audit_copro = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21754);
            }


			/// <summary>
			/// The fields are not readonly. An assignment made anywhere after the static
			/// constructor replaces the value for every reader in the process.
			/// </summary>
			public static String _1_abscence_de_derogation;
			public static String _2_couts_de_travaux_excessifs;
			public static String _3_couts_de_travaux_probablement_excessifs;
			public static String _4_non_applicable_audit_copro;
		}
		
		#endregion
		#region "class enum_etat_ventilation_id"
		
		/// <summary>
		/// Lists three values numbered _1_ to _3_ and has no _0_ entry, so its arguments start at
		/// 15138, as in the derogation lists.
		/// </summary>
		public class enum_etat_ventilation_id
		{
            
            static enum_etat_ventilation_id()
            {
                // The same three calls run first here, in the same order as in every other list
                // class.
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.prXoP4RuYp();
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.iXLoKRSpAw();
                rE4lpnT863QnijKQK5.hHEYokUTtehNq5ji0d.lVqKDQrzRIEXH();
                // Here too _1_ takes 15138, _2_ takes 21742 and _3_ takes 21748, like the
                // derogation lists above.
                _1_ventilation_non_fonctionnelle = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(15138);
                _2_ventilation_fonctionnelle = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21742);
                _3_cas_de_derogation = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21748);
            }


			public static String _1_ventilation_non_fonctionnelle;
			public static String _2_ventilation_fonctionnelle;
			public static String _3_cas_de_derogation;
		}
		
		#endregion
		#region "class enum_derogation_ventilation_id"
		
		/// <summary>
		/// Four values numbered _1_ to _4_, with the same argument run as
		/// enum_derogation_economique_id: 15138, 21742, 21748 and 21754.
		/// </summary>
		public class enum_derogation_ventilation_id
		{
            
            static enum_derogation_ventilation_id()
            {
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.prXoP4RuYp();
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.iXLoKRSpAw();
                rE4lpnT863QnijKQK5.hHEYokUTtehNq5ji0d.lVqKDQrzRIEXH();
                // Only the numeric prefix decides the argument, so the long field names below
                // leave the L3hoFlcqP6 inputs unchanged.
                _1_abscence_de_derogation = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(15138);
                _2_impossibilite_technique_architecturale_patrimoniale_de_verifier_la_ventilation_ex_mesure_de_debit = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21742);
                _3_ventilation_naturelle_efficace = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21748);
                _4_impossibilite_technique_architecturale_patrimoniale_d_atteindre_les_debits_reglementaires_ex_impo = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21754);
            }


			public static String _1_abscence_de_derogation;
			public static String _2_impossibilite_technique_architecturale_patrimoniale_de_verifier_la_ventilation_ex_mesure_de_debit;
			public static String _3_ventilation_naturelle_efficace;
			public static String _4_impossibilite_technique_architecturale_patrimoniale_d_atteindre_les_debits_reglementaires_ex_impo;
		}
		
		#endregion
		#region "class enum_etat_composant_id"
		
		/// <summary>
		/// Holds only two values, _1_ and _2_. They take 15138 and 21742.
		/// </summary>
		public class enum_etat_composant_id
		{
            
            static enum_etat_composant_id()
            {
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.prXoP4RuYp();
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.iXLoKRSpAw();
                rE4lpnT863QnijKQK5.hHEYokUTtehNq5ji0d.lVqKDQrzRIEXH();
                // The argument matches the _1_ fields of the other lists.
                _1_initial = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(15138);
                _2_neuf_ou_renove = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21742);
            }


			public static String _1_initial;
			public static String _2_neuf_ou_renove;
		}
		
		#endregion
		#region "class enum_scenario_id"
		
		/// <summary>
		/// Starts at _0_, which takes 25808. The _1_ to _7_ fields keep the same arguments as the
		/// lists without a _0_ entry. From _1_ on, the arguments rise by six each step: 15138, then
		/// 21742, then 21748 and so on up to 21772.
		/// </summary>
		public class enum_scenario_id
		{
            
            static enum_scenario_id()
            {
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.prXoP4RuYp();
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.iXLoKRSpAw();
                rE4lpnT863QnijKQK5.hHEYokUTtehNq5ji0d.lVqKDQrzRIEXH();
                // 25808 is the argument for every _0_ field in this file.
                _0_etat_initial = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(25808);
                _1_scenario_multi_etapes_principal = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(15138);
                _2_scenario_en_une_etape_principal = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21742);
                _3_scenario_complementaire_1 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21748);
                _4_scenario_complementaire_2 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21754);
                _5_scenario_complementaire_3 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21760);
                _6_scenario_complementaire_4_audit_copro = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21766);
                // _7_ takes 21772, as the _7_ fields of enum_travaux_resume_id and
                // enum_type_travaux_id do.
                _7_scenario_audit_copro_principal = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21772);
            }


			public static String _0_etat_initial;
			public static String _1_scenario_multi_etapes_principal;
			public static String _2_scenario_en_une_etape_principal;
			public static String _3_scenario_complementaire_1;
			public static String _4_scenario_complementaire_2;
			public static String _5_scenario_complementaire_3;
			public static String _6_scenario_complementaire_4_audit_copro;
			public static String _7_scenario_audit_copro_principal;
		}
		
		#endregion
		#region "class enum_etape_id"
		
		/// <summary>
		/// The numbers do not follow the order of the steps: _2_etape_finale is numbered before the
		/// intermediate steps _3_ to _5_. Because the argument follows the number, _2_etape_finale
		/// gets 21742 and the intermediate steps get 21748 to 21760.
		/// </summary>
		public class enum_etape_id
		{
            
            static enum_etape_id()
            {
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.prXoP4RuYp();
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.iXLoKRSpAw();
                rE4lpnT863QnijKQK5.hHEYokUTtehNq5ji0d.lVqKDQrzRIEXH();
                // _0_etat_initial shares 25808 with enum_scenario_id._0_etat_initial.
                _0_etat_initial = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(25808);
                _1_etape_premiere = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(15138);
                _2_etape_finale = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21742);
                _3_etape_intermediaire_1 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21748);
                _4_etape_intermediaire_2 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21754);
                _5_etape_intermediaire_3 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21760);
            }


			public static String _0_etat_initial;
			public static String _1_etape_premiere;
			public static String _2_etape_finale;
			public static String _3_etape_intermediaire_1;
			public static String _4_etape_intermediaire_2;
			public static String _5_etape_intermediaire_3;
		}
		
		#endregion
		#region "class enum_categorie_descriptif_enveloppe_id"
		
		/// <summary>
		/// Four envelope categories, _0_ to _3_. The arguments run 25808, 15138, 21742 and 21748.
		/// </summary>
		public class enum_categorie_descriptif_enveloppe_id
		{
            
            static enum_categorie_descriptif_enveloppe_id()
            {
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.prXoP4RuYp();
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.iXLoKRSpAw();
                rE4lpnT863QnijKQK5.hHEYokUTtehNq5ji0d.lVqKDQrzRIEXH();
                // The _0_ entry takes 25808, and the _1_ to _3_ entries reuse the arguments of
                // every other list with those prefixes.
                _0_murs = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(25808);
                _1_planchers = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(15138);
                _2_toitures = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21742);
                _3_menuiseries = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21748);
            }


			public static String _0_murs;
			public static String _1_planchers;
			public static String _2_toitures;
			public static String _3_menuiseries;
		}
		
		#endregion
		#region "class enum_categorie_descriptif_sys_id"
		
		/// <summary>
		/// Five system categories, _0_ to _4_. Each argument matches the same prefix in the
		/// envelope list and the other lists.
		/// </summary>
		public class enum_categorie_descriptif_sys_id
		{
            
            static enum_categorie_descriptif_sys_id()
            {
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.prXoP4RuYp();
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.iXLoKRSpAw();
                rE4lpnT863QnijKQK5.hHEYokUTtehNq5ji0d.lVqKDQrzRIEXH();
                // 25808 for _0_, then 15138, 21742, 21748 and 21754 for _1_ to _4_.
                _0_chauffage = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(25808);
                _1_eau_chaude_sanitaire = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(15138);
                _2_climatisation = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21742);
                _3_ventilation = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21748);
                _4_dispositifs_de_pilotage = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21754);
            }


			public static String _0_chauffage;
			public static String _1_eau_chaude_sanitaire;
			public static String _2_climatisation;
			public static String _3_ventilation;
			public static String _4_dispositifs_de_pilotage;
		}
		
		#endregion
		#region "class enum_travaux_resume_id"
		
		/// <summary>
		/// Twelve entries, _0_ to _11_. Up to _10_ the arguments follow the shared run ending at
		/// 21790. _11_autre takes 768142, which breaks the step of six.
		/// </summary>
		public class enum_travaux_resume_id
		{
            
            static enum_travaux_resume_id()
            {
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.prXoP4RuYp();
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.iXLoKRSpAw();
                rE4lpnT863QnijKQK5.hHEYokUTtehNq5ji0d.lVqKDQrzRIEXH();
                _0_Isolation_des_murs = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(25808);
                _1_Isolation_de_la_toiture = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(15138);
                _2_Isolation_des_planchers_bas = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21742);
                _3_Remplacement_du_systeme_de_chauffage = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21748);
                _4_Remplacement_du_systeme_de_production_d_eau_chaude_sanitaire = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21754);
                _5_Installation_d_un_systeme_de_ventilation = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21760);
                _6_Remplacement_du_systeme_de_ventilation = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21766);
                _7_Remplacement_des_menuiseries_exterieures = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21772);
                _8_Installation_d_un_systeme_de_refroidissement = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21778);
                _9_Remplacement_du_systeme_de_refroidissement = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21784);
                _10_installation_d_un_systeme_de_production_photovoltaique = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21790);
                // 768142 is also the argument of
                // enum_type_travaux_id._11_Installation_PAC_eau_eau, because both fields carry the
                // _11_ prefix.
                _11_autre = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(768142);
            }


			public static String _0_Isolation_des_murs;
			public static String _1_Isolation_de_la_toiture;
			public static String _2_Isolation_des_planchers_bas;
			public static String _3_Remplacement_du_systeme_de_chauffage;
			public static String _4_Remplacement_du_systeme_de_production_d_eau_chaude_sanitaire;
			public static String _5_Installation_d_un_systeme_de_ventilation;
			public static String _6_Remplacement_du_systeme_de_ventilation;
			public static String _7_Remplacement_des_menuiseries_exterieures;
			public static String _8_Installation_d_un_systeme_de_refroidissement;
			public static String _9_Remplacement_du_systeme_de_refroidissement;
			public static String _10_installation_d_un_systeme_de_production_photovoltaique;
			public static String _11_autre;
		}
		
		#endregion
		#region "class enum_picto_travaux_id"
		
		/// <summary>
		/// Three pictogram values, _0_ to _2_. They take 25808, 15138 and 21742.
		/// </summary>
		public class enum_picto_travaux_id
		{
            
            static enum_picto_travaux_id()
            {
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.prXoP4RuYp();
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.iXLoKRSpAw();
                rE4lpnT863QnijKQK5.hHEYokUTtehNq5ji0d.lVqKDQrzRIEXH();
                _0_aucun = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(25808);
                _1_point_de_vigilance = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(15138);
                _2_materiaux_bio_sources = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21742);
            }


			public static String _0_aucun;
			public static String _1_point_de_vigilance;
			public static String _2_materiaux_bio_sources;
		}
		
		#endregion
		#region "class enum_type_observation_id"
		
		/// <summary>
		/// Four observation types, _0_ to _3_. They use the same arguments as the envelope
		/// categories.
		/// </summary>
		public class enum_type_observation_id
		{
            
            static enum_type_observation_id()
            {
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.prXoP4RuYp();
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.iXLoKRSpAw();
                rE4lpnT863QnijKQK5.hHEYokUTtehNq5ji0d.lVqKDQrzRIEXH();
                _0_pathologie = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(25808);
                _1_architecturale = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(15138);
                _2_patrimoniale = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21742);
                _3_technique = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21748);
            }


			public static String _0_pathologie;
			public static String _1_architecturale;
			public static String _2_patrimoniale;
			public static String _3_technique;
		}
		
		#endregion
		#region "class enum_type_travaux_id"
		
		/// <summary>
		/// The longest list here: 25 entries, _0_ to _24_. Within this class each field gets a
		/// distinct argument. From _0_ to _11_ the arguments match the other lists. Beyond that
		/// they are not in rising order.
		/// </summary>
		public class enum_type_travaux_id
		{
            
            static enum_type_travaux_id()
            {
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.prXoP4RuYp();
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.iXLoKRSpAw();
                rE4lpnT863QnijKQK5.hHEYokUTtehNq5ji0d.lVqKDQrzRIEXH();
                // _0_ to _10_ use the shared run 25808, 15138, 21742 and on up to 21790, so they
                // agree with the same prefixes elsewhere in this file.
                _0_Isolation_murs_en_ITE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(25808);
                _1_Isolation_murs_en_ITI = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(15138);
                _2_Isolation_sous_rampants_combles_amenages = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21742);
                _3_Isolation_des_combles_non_amenages = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21748);
                _4_Isolation_toiture_terrasse = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21754);
                _5_Isolation_planchers_bas = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21760);
                _6_Installation_menuiseries_double_vitrage = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21766);
                _7_Installation_menuiseries_triple_vitrage = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21772);
                _8_Installation_VMC_simple_flux = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21778);
                _9_Installation_VMC_double_flux = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21784);
                _10_Installation_PAC_geothermique = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21790);
                _11_Installation_PAC_eau_eau = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(768142);
                // From _12_ on, the arguments appear only in this list. Each one is given
                // explicitly, so reordering or inserting an entry means choosing its argument by
                // hand.
                _12_Installation_PAC_air_eau = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(483606);
                _13_Installation_PAC_air_air_climatiseur_inclu = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(969842);
                _14_Installation_Chaudiere_a_gaz = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(969850);
                _15_Installation_Chaudiere_a_biomasse = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(969858);
                _16_Installation_Poele_Insert_a_bois_granules = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(969866);
                _17_Installation_radiateur_electrique = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(978818);
                _18_Installation_radiateur_hydraulique = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(978826);
                _19_Installation_plancher_plafond_chauffant_hydraulique = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(978834);
                // _20_ takes 372400, lower than the arguments of _17_ to _19_ around it. The order
                // here is by prefix, not by argument.
                _20_Installation_Chauffe_eau_thermodynamique = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(372400);
                _21_Installation_ballon_d_ECS_a_effet_joule = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(978842);
                // _22_ takes 123742, which is also out of the rising run around it.
                _22_Installation_panneaux_solaire_thermique = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(123742);
                _23_Installation_panneaux_solaire_photovoltaique = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(978850);
                // _24_Autre takes 978858, the highest argument in this list.
                _24_Autre = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(978858);
            }


			public static String _0_Isolation_murs_en_ITE;
			public static String _1_Isolation_murs_en_ITI;
			public static String _2_Isolation_sous_rampants_combles_amenages;
			public static String _3_Isolation_des_combles_non_amenages;
			public static String _4_Isolation_toiture_terrasse;
			public static String _5_Isolation_planchers_bas;
			public static String _6_Installation_menuiseries_double_vitrage;
			public static String _7_Installation_menuiseries_triple_vitrage;
			public static String _8_Installation_VMC_simple_flux;
			public static String _9_Installation_VMC_double_flux;
			public static String _10_Installation_PAC_geothermique;
			public static String _11_Installation_PAC_eau_eau;
			public static String _12_Installation_PAC_air_eau;
			public static String _13_Installation_PAC_air_air_climatiseur_inclu;
			public static String _14_Installation_Chaudiere_a_gaz;
			public static String _15_Installation_Chaudiere_a_biomasse;
			public static String _16_Installation_Poele_Insert_a_bois_granules;
			public static String _17_Installation_radiateur_electrique;
			public static String _18_Installation_radiateur_hydraulique;
			public static String _19_Installation_plancher_plafond_chauffant_hydraulique;
			public static String _20_Installation_Chauffe_eau_thermodynamique;
			public static String _21_Installation_ballon_d_ECS_a_effet_joule;
			public static String _22_Installation_panneaux_solaire_thermique;
			public static String _23_Installation_panneaux_solaire_photovoltaique;
			public static String _24_Autre;
		}
		
		#endregion
		#region "class enum_rubrique_description_id"
		
		/// <summary>
		/// Nine description headings, _0_ to _8_. The arguments follow the shared run from 25808
		/// through 21778.
		/// </summary>
		public class enum_rubrique_description_id
		{
            
            static enum_rubrique_description_id()
            {
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.prXoP4RuYp();
                dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.iXLoKRSpAw();
                rE4lpnT863QnijKQK5.hHEYokUTtehNq5ji0d.lVqKDQrzRIEXH();
                _0_nombre_de_niveaux = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(25808);
                _1_nombre_de_pieces = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(15138);
                _2_description_des_pieces = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21742);
                _3_mitoyennete = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21748);
                // _4_autre takes 21754 in the middle of this list. That differs from the _11_
                // "autre" entries above, since the argument comes from the prefix number.
                _4_autre = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21754);
                _5_nombre_de_logements = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21760);
                _6_descriptions_des_logements = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21766);
                _7_integration_du_bien_dans_son_environnement = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21772);
                // _8_ takes 21778, which it shares with _8_Installation_VMC_simple_flux in
                // enum_type_travaux_id.
                _8_aptitude_au_confort_d_ete = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(21778);
            }


			public static String _0_nombre_de_niveaux;
			public static String _1_nombre_de_pieces;
			public static String _2_description_des_pieces;
			public static String _3_mitoyennete;
			public static String _4_autre;
			public static String _5_nombre_de_logements;
			public static String _6_descriptions_des_logements;
			public static String _7_integration_du_bien_dans_son_environnement;
			public static String _8_aptitude_au_confort_d_ete;
		}
		
		#endregion
	}
	
	#endregion
}
