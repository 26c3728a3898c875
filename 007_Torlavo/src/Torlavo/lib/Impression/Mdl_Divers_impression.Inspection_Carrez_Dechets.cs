/*
 * Groups several nested holder classes inside Mdl_Divers_impression. Each holder exposes public
 * static string fields whose values are produced at run time, not written as literals. Each
 * holder's static constructor first calls StringDecoder.Initialize, StringDecoder.Prepare and
 * ProtectionGuard.Initialize, then assigns every one of its fields from StringDecoder.Decode with
 * an integer identifier. The CLR runs a holder's constructor once, on the first access to any of
 * its static fields. No holder reads another, but several pass the same identifier, which ties
 * fields in different holders to one shared source.
 */
using StringRuntime;
using RuntimeProtection;
using System.Runtime.CompilerServices;

namespace Torlavo.lib.Impression
{
    internal sealed partial class Mdl_Divers_impression
    {
        /// <summary>
        /// Holder with fourteen static string fields and no instance members, so it is only used
        /// through its fields. The first read of any one of them runs the static constructor, which
        /// decodes all fourteen at once.
        /// </summary>
        internal class C_HInsCriteres_099_Colonnes
        {
            /// <summary>
            /// Public and not readonly, so any code in the assembly can assign it. A reassignment
            /// replaces the value for every later reader, and the static constructor never runs
            /// again to restore the decoded value.
            /// </summary>
            public static string Col_Nom_Criteres;
            public static string Col_Partie_Inspectee_titre;
            public static string Col_Partie_Inspectee;
            public static string Col_Description;
            public static string Col_Description1;
            public static string Col_Description2;
            public static string Col_Description3;
            public static string Col_Result_Crietere1;
            public static string Col_Result_Crietere2;
            public static string Col_Result_Crietere3;
            public static string Col_Result_Crietere4;
            public static string Col_Result_CrietereNA;
            public static string Col_Couts;
            public static string Col_Photo;

            /// <summary>
            /// Asks the JIT never to inline this type initializer into a caller. The constructor
            /// still runs at most once, guarded by the CLR's type-initialization lock.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            static C_HInsCriteres_099_Colonnes()
            {
                // These three setup calls precede every Decode in each holder. Any holder may be
                // the first one touched, so each repeats the setup instead of relying on another
                // holder's constructor having already run.
                StringDecoder.Initialize();
                StringDecoder.Prepare();
                ProtectionGuard.Initialize();
                // Each field gets the result of one Decode call. If any call throws, the CLR
                // raises TypeInitializationException, and every later access to any field of this
                // class throws the same way, so one failing identifier makes all fourteen fields
                // unreachable.
                Mdl_Divers_impression.C_HInsCriteres_099_Colonnes.Col_Nom_Criteres = StringDecoder.Decode(927978);
                Mdl_Divers_impression.C_HInsCriteres_099_Colonnes.Col_Partie_Inspectee_titre = StringDecoder.Decode(928014);
                Mdl_Divers_impression.C_HInsCriteres_099_Colonnes.Col_Partie_Inspectee = StringDecoder.Decode(928070);
                // Identifier 919948 is also passed for C_Dch99_Colonnes.Col_Description, so the
                // two fields share one source value.
                Mdl_Divers_impression.C_HInsCriteres_099_Colonnes.Col_Description = StringDecoder.Decode(919948);
                Mdl_Divers_impression.C_HInsCriteres_099_Colonnes.Col_Description1 = StringDecoder.Decode(928114);
                Mdl_Divers_impression.C_HInsCriteres_099_Colonnes.Col_Description2 = StringDecoder.Decode(928150);
                Mdl_Divers_impression.C_HInsCriteres_099_Colonnes.Col_Description3 = StringDecoder.Decode(928186);
                Mdl_Divers_impression.C_HInsCriteres_099_Colonnes.Col_Result_Crietere1 = StringDecoder.Decode(928222);
                Mdl_Divers_impression.C_HInsCriteres_099_Colonnes.Col_Result_Crietere2 = StringDecoder.Decode(928266);
                Mdl_Divers_impression.C_HInsCriteres_099_Colonnes.Col_Result_Crietere3 = StringDecoder.Decode(928310);
                Mdl_Divers_impression.C_HInsCriteres_099_Colonnes.Col_Result_Crietere4 = StringDecoder.Decode(928354);
                Mdl_Divers_impression.C_HInsCriteres_099_Colonnes.Col_Result_CrietereNA = StringDecoder.Decode(928398);
                Mdl_Divers_impression.C_HInsCriteres_099_Colonnes.Col_Couts = StringDecoder.Decode(927956);
                // Identifier 919518 is used for the Col_Photo field in three holders: this one,
                // C_MoldComents_099_Colonnes and C_Dch99_Colonnes.
                Mdl_Divers_impression.C_HInsCriteres_099_Colonnes.Col_Photo = StringDecoder.Decode(919518);
            }
        }

        /// <summary>
        /// Holder with thirteen static string fields, filled only by its static constructor. It
        /// follows the same lazy, run-once pattern as the holder above.
        /// </summary>
        internal class C_MoldComents_099_Colonnes
        {
            /// <summary>
            /// Like every field in this file, it holds null only until the static constructor
            /// finishes. Outside code cannot observe that null, because the first access is what
            /// triggers the constructor.
            /// </summary>
            public static string Col_Component;
            public static string Col_Comment;
            public static string Col_IndexedComment;
            public static string Col_NC;
            public static string Col_MS;
            public static string Col_CT;
            public static string Col_R_Repare;
            public static string Col_Tool;
            public static string Col_SampleNum;
            public static string Col_SampleComment;
            public static string Col_SampleLabNum;
            public static string Col_SampleLabComment;
            public static string Col_Photo;

            /// <summary>
            /// Same JIT hint as on the other holders' initializers.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            static C_MoldComents_099_Colonnes()
            {
                // The setup is repeated here so decoding works even when this holder is the first
                // one the program touches.
                StringDecoder.Initialize();
                StringDecoder.Prepare();
                ProtectionGuard.Initialize();
                Mdl_Divers_impression.C_MoldComents_099_Colonnes.Col_Component = StringDecoder.Decode(928444);
                Mdl_Divers_impression.C_MoldComents_099_Colonnes.Col_Comment = StringDecoder.Decode(928474);
                Mdl_Divers_impression.C_MoldComents_099_Colonnes.Col_IndexedComment = StringDecoder.Decode(928500);
                Mdl_Divers_impression.C_MoldComents_099_Colonnes.Col_NC = StringDecoder.Decode(928540);
                Mdl_Divers_impression.C_MoldComents_099_Colonnes.Col_MS = StringDecoder.Decode(928556);
                Mdl_Divers_impression.C_MoldComents_099_Colonnes.Col_CT = StringDecoder.Decode(928572);
                // Col_R_Repare takes 927820, which lies outside the ascending run of identifiers
                // that the other fields in this holder follow.
                Mdl_Divers_impression.C_MoldComents_099_Colonnes.Col_R_Repare = StringDecoder.Decode(927820);
                Mdl_Divers_impression.C_MoldComents_099_Colonnes.Col_Tool = StringDecoder.Decode(928588);
                Mdl_Divers_impression.C_MoldComents_099_Colonnes.Col_SampleNum = StringDecoder.Decode(928608);
                Mdl_Divers_impression.C_MoldComents_099_Colonnes.Col_SampleComment = StringDecoder.Decode(928638);
                Mdl_Divers_impression.C_MoldComents_099_Colonnes.Col_SampleLabNum = StringDecoder.Decode(928676);
                Mdl_Divers_impression.C_MoldComents_099_Colonnes.Col_SampleLabComment = StringDecoder.Decode(928712);
                // Col_Photo reuses 919518, the same identifier given to the other two Col_Photo
                // fields in this file.
                Mdl_Divers_impression.C_MoldComents_099_Colonnes.Col_Photo = StringDecoder.Decode(919518);
            }
        }

        /// <summary>
        /// Holder with nineteen static string fields. All of them are decoded together on the first
        /// read of any one.
        /// </summary>
        internal class C_Car99_Colonnes
        {
            public static string Col_Localisation;
            public static string Col_NomLot;
            public static string Col_TotalCarrez;
            public static string Col_TotalHab;
            public static string Col_TotalRef;
            public static string Col_TotalAutre;
            public static string Col_TotalNonCarrez;
            public static string Col_TotalNonHab;
            public static string Col_CommentaireGeneral;
            public static string Col_HSP;
            public static string Col_LotAnnexe;
            public static string Col_SommeSurfInf180Carrez;
            public static string Col_SommeSurfInf180HAB;
            public static string Col_SommeSurfInf180AUTRE;
            public static string Col_SommeSurfInf180Ref;
            public static string Col_Detail_calcul_Car;
            public static string Col_Detail_calcul_Hab;
            public static string Col_Detail_calcul_Autre;
            public static string Col_Detail_calcul_Reference;

            [MethodImpl(MethodImplOptions.NoInlining)]
            static C_Car99_Colonnes()
            {
                // Setup runs before the first Decode, in the same order as in every other holder.
                StringDecoder.Initialize();
                StringDecoder.Prepare();
                ProtectionGuard.Initialize();
                // Col_Localisation shares identifier 919248 with
                // C_Dch99_Colonnes.Col_Localisation.
                Mdl_Divers_impression.C_Car99_Colonnes.Col_Localisation = StringDecoder.Decode(919248);
                Mdl_Divers_impression.C_Car99_Colonnes.Col_NomLot = StringDecoder.Decode(928756);
                Mdl_Divers_impression.C_Car99_Colonnes.Col_TotalCarrez = StringDecoder.Decode(928780);
                Mdl_Divers_impression.C_Car99_Colonnes.Col_TotalHab = StringDecoder.Decode(928814);
                Mdl_Divers_impression.C_Car99_Colonnes.Col_TotalRef = StringDecoder.Decode(928842);
                Mdl_Divers_impression.C_Car99_Colonnes.Col_TotalAutre = StringDecoder.Decode(928870);
                Mdl_Divers_impression.C_Car99_Colonnes.Col_TotalNonCarrez = StringDecoder.Decode(928902);
                Mdl_Divers_impression.C_Car99_Colonnes.Col_TotalNonHab = StringDecoder.Decode(928942);
                Mdl_Divers_impression.C_Car99_Colonnes.Col_CommentaireGeneral = StringDecoder.Decode(928976);
                Mdl_Divers_impression.C_Car99_Colonnes.Col_HSP = StringDecoder.Decode(929024);
                Mdl_Divers_impression.C_Car99_Colonnes.Col_LotAnnexe = StringDecoder.Decode(929042);
                Mdl_Divers_impression.C_Car99_Colonnes.Col_SommeSurfInf180Carrez = StringDecoder.Decode(929072);
                Mdl_Divers_impression.C_Car99_Colonnes.Col_SommeSurfInf180HAB = StringDecoder.Decode(929126);
                Mdl_Divers_impression.C_Car99_Colonnes.Col_SommeSurfInf180AUTRE = StringDecoder.Decode(929174);
                Mdl_Divers_impression.C_Car99_Colonnes.Col_SommeSurfInf180Ref = StringDecoder.Decode(929174);
                Mdl_Divers_impression.C_Car99_Colonnes.Col_Detail_calcul_Car = StringDecoder.Decode(929226);
                Mdl_Divers_impression.C_Car99_Colonnes.Col_Detail_calcul_Hab = StringDecoder.Decode(929272);
                Mdl_Divers_impression.C_Car99_Colonnes.Col_Detail_calcul_Autre = StringDecoder.Decode(929318);
                Mdl_Divers_impression.C_Car99_Colonnes.Col_Detail_calcul_Reference = StringDecoder.Decode(929318);
            }
        }

        /// <summary>
        /// Holder with three static string fields, decoded together on the first read of any of
        /// them.
        /// </summary>
        internal class C_Car99_Code_Carrez
        {
            public static string CarAn;
            public static string CarNAn;
            public static string CarSplit;

            /// <summary>
            /// Same JIT hint and run-once initializer pattern as the larger holders.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            static C_Car99_Code_Carrez()
            {
                StringDecoder.Initialize();
                StringDecoder.Prepare();
                ProtectionGuard.Initialize();
                // CarAn and CarSplit take identifiers from a lower range than CarNAn. Like the
                // other fields, the only thing that separates their sources is the identifier
                // passed to Decode.
                Mdl_Divers_impression.C_Car99_Code_Carrez.CarAn = StringDecoder.Decode(509022);
                Mdl_Divers_impression.C_Car99_Code_Carrez.CarNAn = StringDecoder.Decode(929368);
                Mdl_Divers_impression.C_Car99_Code_Carrez.CarSplit = StringDecoder.Decode(509052);
            }
        }

        /// <summary>
        /// The largest holder here, with forty-two static string fields. Reading even one of them
        /// decodes all forty-two.
        /// </summary>
        internal class C_Dch99_Colonnes
        {
            public static string Col_Categorie;
            public static string Col_Type;
            public static string Col_Appellation;
            public static string Col_Designation;
            public static string Col_Description;
            public static string Col_Localisation;
            public static string Col_Unite;
            public static string Col_UniteVolume;
            public static string Col_Quantite;
            public static string Col_Densite;
            public static string Col_DensiteVolume;
            public static string Col_Volume;
            /// <summary>
            /// Begins with a lowercase prefix, unlike its neighbours. C# is case-sensitive, so
            /// every reference must spell col_Tonne_Volume exactly.
            /// </summary>
            public static string col_Tonne_Volume;
            public static string Col_Encombrement;
            public static string Col_Observation;
            public static string Col_Image;
            public static string Col_Plan;
            public static string Col_Nomenclature;
            public static string Col_GrosOeuvre;
            public static string Col_Photo;
            public static string Col_EtatConservation;
            public static string Col_Prevention1;
            public static string Col_Valoration1;
            public static string Col_Valoration2;
            public static string Col_Valoration3;
            public static string Col_Valoration4;
            public static string Col_Valoration5;
            public static string Col_Elimination1;
            public static string Col_Elimination2;
            public static string Col_Elimination3;
            public static string Col_Elimination4;
            public static string Col_Traitement;
            public static string Col_PEMCategorie;
            public static string Col_PEM_simpleCategorie;
            public static string Col_MateriauxConst;
            public static string Col_AssemblageType;
            public static string Col_SubstanceD;
            public static string Col_AgeEstime;
            public static string Col_Precaution;
            public static string Col_Filieres;
            public static string Col_ConditionsTech;
            public static string Col_InformationsTech;

            /// <summary>
            /// Same JIT hint as the other holders' initializers.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            static C_Dch99_Colonnes()
            {
                // This constructor makes forty-two Decode calls after the setup. All of that work
                // runs on the first access to any single field, even if the caller needs only one
                // value.
                StringDecoder.Initialize();
                StringDecoder.Prepare();
                ProtectionGuard.Initialize();
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Categorie = StringDecoder.Decode(929384);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Type = StringDecoder.Decode(929414);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Appellation = StringDecoder.Decode(929434);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Designation = StringDecoder.Decode(929468);
                // Col_Description and Col_Localisation reuse 919948 and 919248, matching fields in
                // C_HInsCriteres_099_Colonnes and C_Car99_Colonnes.
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Description = StringDecoder.Decode(919948);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Localisation = StringDecoder.Decode(919248);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Unite = StringDecoder.Decode(929502);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_UniteVolume = StringDecoder.Decode(929524);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Quantite = StringDecoder.Decode(926348);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Densite = StringDecoder.Decode(929558);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_DensiteVolume = StringDecoder.Decode(929584);
                // Col_Volume's identifier 929622, like the Col_Type, Col_Appellation and
                // Col_Encombrement identifiers here, is passed again in C_Dch97_Colonnes.
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Volume = StringDecoder.Decode(929622);
                Mdl_Divers_impression.C_Dch99_Colonnes.col_Tonne_Volume = StringDecoder.Decode(929646);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Encombrement = StringDecoder.Decode(929682);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Observation = StringDecoder.Decode(929718);
                // Col_Image (919760) and Col_Photo (919518) come from different identifiers, so
                // they are separate values even though both follow the same decoding path.
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Image = StringDecoder.Decode(919760);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Plan = StringDecoder.Decode(929752);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Nomenclature = StringDecoder.Decode(929772);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_GrosOeuvre = StringDecoder.Decode(929808);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Photo = StringDecoder.Decode(919518);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_EtatConservation = StringDecoder.Decode(929840);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Prevention1 = StringDecoder.Decode(929884);
                // The five Valoration fields, and the four Elimination fields after them, take
                // identifiers in ascending order. Adding a field to either numbered series means
                // adding one declaration and one Decode line.
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Valoration1 = StringDecoder.Decode(929918);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Valoration2 = StringDecoder.Decode(929952);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Valoration3 = StringDecoder.Decode(929986);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Valoration4 = StringDecoder.Decode(930020);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Valoration5 = StringDecoder.Decode(930054);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Elimination1 = StringDecoder.Decode(930088);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Elimination2 = StringDecoder.Decode(930124);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Elimination3 = StringDecoder.Decode(930160);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Elimination4 = StringDecoder.Decode(930196);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Traitement = StringDecoder.Decode(930232);
                // Col_PEMCategorie's identifier 930264 is also given to
                // C_Dch97_Colonnes.Col_PEMCategorie, while Col_PEM_simpleCategorie below uses an
                // identifier of its own.
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_PEMCategorie = StringDecoder.Decode(930264);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_PEM_simpleCategorie = StringDecoder.Decode(930300);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_MateriauxConst = StringDecoder.Decode(930350);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_AssemblageType = StringDecoder.Decode(930390);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_SubstanceD = StringDecoder.Decode(930430);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_AgeEstime = StringDecoder.Decode(930462);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Precaution = StringDecoder.Decode(930492);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_Filieres = StringDecoder.Decode(930524);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_ConditionsTech = StringDecoder.Decode(930552);
                Mdl_Divers_impression.C_Dch99_Colonnes.Col_InformationsTech = StringDecoder.Decode(930592);
            }
        }

        /// <summary>
        /// Holder with ten static string fields in a lower identifier range than the Col holders.
        /// They are decoded together on the first read of any one.
        /// </summary>
        internal class C_Dch99_Code
        {
            public static string Dch_99_HGO;
            public static string Dch_99_GO;
            public static string Dch_99_DI;
            public static string Dch_99_DND;
            public static string Dch_99_DE;
            public static string Dch_99_DD;
            public static string Dch_99_ValMat;
            public static string Dch_99_ValEnerg;
            public static string Dch_99_Elimination;
            public static string Dch_99_Reemploi;

            /// <summary>
            /// Same JIT hint and run-once initializer pattern as the other holders.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            static C_Dch99_Code()
            {
                StringDecoder.Initialize();
                StringDecoder.Prepare();
                ProtectionGuard.Initialize();
                // The assignments are not in identifier order. Dch_99_DD takes 708498, which lies
                // between the DI and DND identifiers, so the field order here does not follow the
                // identifier sequence.
                Mdl_Divers_impression.C_Dch99_Code.Dch_99_HGO = StringDecoder.Decode(708430);
                Mdl_Divers_impression.C_Dch99_Code.Dch_99_GO = StringDecoder.Decode(708454);
                Mdl_Divers_impression.C_Dch99_Code.Dch_99_DI = StringDecoder.Decode(708476);
                Mdl_Divers_impression.C_Dch99_Code.Dch_99_DND = StringDecoder.Decode(708520);
                Mdl_Divers_impression.C_Dch99_Code.Dch_99_DE = StringDecoder.Decode(708544);
                Mdl_Divers_impression.C_Dch99_Code.Dch_99_DD = StringDecoder.Decode(708498);
                Mdl_Divers_impression.C_Dch99_Code.Dch_99_ValMat = StringDecoder.Decode(708566);
                Mdl_Divers_impression.C_Dch99_Code.Dch_99_ValEnerg = StringDecoder.Decode(708596);
                Mdl_Divers_impression.C_Dch99_Code.Dch_99_Elimination = StringDecoder.Decode(708630);
                Mdl_Divers_impression.C_Dch99_Code.Dch_99_Reemploi = StringDecoder.Decode(708670);
            }
        }

        /// <summary>
        /// Holder with eleven static string fields, filled by its static constructor on the first
        /// access to any of them.
        /// </summary>
        internal class C_Dch98_Colonnes
        {
            public static string Col_Origine;
            public static string Col_Designation;
            public static string Col_Validite;
            public static string Col_Commentaire;
            public static string Col_EtatRemisOui;
            public static string Col_EtatRemisNon;
            public static string Col_EtatRemis_OuiNon;
            public static string Col_EtatSansObjet;
            public static string Col_EtatInexistant;
            public static string Col_DocumentEtat;
            public static string Col_DemandeLe;

            /// <summary>
            /// Same JIT hint as the other holders' initializers.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            static C_Dch98_Colonnes()
            {
                StringDecoder.Initialize();
                StringDecoder.Prepare();
                ProtectionGuard.Initialize();
                Mdl_Divers_impression.C_Dch98_Colonnes.Col_Origine = StringDecoder.Decode(930636);
                // Col_Designation shares 929468 with C_Dch99_Colonnes.Col_Designation. The other
                // ten identifiers in this holder appear nowhere else in this file.
                Mdl_Divers_impression.C_Dch98_Colonnes.Col_Designation = StringDecoder.Decode(929468);
                Mdl_Divers_impression.C_Dch98_Colonnes.Col_Validite = StringDecoder.Decode(930662);
                Mdl_Divers_impression.C_Dch98_Colonnes.Col_Commentaire = StringDecoder.Decode(930690);
                Mdl_Divers_impression.C_Dch98_Colonnes.Col_EtatRemisOui = StringDecoder.Decode(930724);
                Mdl_Divers_impression.C_Dch98_Colonnes.Col_EtatRemisNon = StringDecoder.Decode(930760);
                Mdl_Divers_impression.C_Dch98_Colonnes.Col_EtatRemis_OuiNon = StringDecoder.Decode(930796);
                Mdl_Divers_impression.C_Dch98_Colonnes.Col_EtatSansObjet = StringDecoder.Decode(930840);
                Mdl_Divers_impression.C_Dch98_Colonnes.Col_EtatInexistant = StringDecoder.Decode(930878);
                Mdl_Divers_impression.C_Dch98_Colonnes.Col_DocumentEtat = StringDecoder.Decode(930918);
                Mdl_Divers_impression.C_Dch98_Colonnes.Col_DemandeLe = StringDecoder.Decode(930954);
            }
        }

        /// <summary>
        /// Holder with twenty-five static string fields. Eighteen of them form three parallel
        /// groups of six, with names ending in _Masse, _Prct and _MP.
        /// </summary>
        internal class C_Dch97_Colonnes
        {
            public static string Col_Type;
            public static string Col_Appellation;
            public static string Col_Volume;
            public static string Col_Encombrement;
            public static string Col_ValMat_Reutilisation_Masse;
            public static string Col_ValMat_Recyclage_Masse;
            public static string Col_ValMat_Remblayage_Masse;
            public static string Col_ValEnergetique_Masse;
            public static string Col_Elimination_Incineration_Masse;
            public static string Col_Elimination_Enfouissement_Masse;
            public static string Col_ValMat_Reutilisation_Prct;
            public static string Col_ValMat_Recyclage_Prct;
            public static string Col_ValMat_Remblayage_Prct;
            public static string Col_ValEnergetique_Prct;
            public static string Col_Elimination_Incineration_Prct;
            public static string Col_Elimination_Enfouissement_Prct;
            public static string Col_PEMCategorie;
            public static string Col_FilieresExutoires;
            public static string Col_ConditionsTechniques;
            public static string Col_ValMat_Reutilisation_MP;
            public static string Col_ValMat_Recyclage_MP;
            public static string Col_ValMat_Remblayage_MP;
            public static string Col_ValEnergetique_MP;
            public static string Col_Elimination_Incineration_MP;
            public static string Col_Elimination_Enfouissement_MP;

            /// <summary>
            /// Same JIT hint as the other holders' initializers.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            static C_Dch97_Colonnes()
            {
                // The same three setup calls run first here, as in every holder.
                StringDecoder.Initialize();
                StringDecoder.Prepare();
                ProtectionGuard.Initialize();
                // The first four fields reuse the identifiers of Col_Type, Col_Appellation,
                // Col_Volume and Col_Encombrement in C_Dch99_Colonnes, so the two holders draw
                // these names from the same source.
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_Type = StringDecoder.Decode(929414);
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_Appellation = StringDecoder.Decode(929434);
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_Volume = StringDecoder.Decode(929622);
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_Encombrement = StringDecoder.Decode(929682);
                // The _Masse group takes six ascending identifiers from 930984 to 931286. The
                // _Prct and _MP groups below follow the same order of categories, so adding a
                // category means adding one field and one Decode line to each of the three groups.
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_ValMat_Reutilisation_Masse = StringDecoder.Decode(930984);
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_ValMat_Recyclage_Masse = StringDecoder.Decode(931048);
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_ValMat_Remblayage_Masse = StringDecoder.Decode(931104);
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_ValEnergetique_Masse = StringDecoder.Decode(931162);
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_Elimination_Incineration_Masse = StringDecoder.Decode(931214);
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_Elimination_Enfouissement_Masse = StringDecoder.Decode(931286);
                // The _Prct group continues the ascending identifiers from 931360 to 931652, one
                // per category, in the same order as the _Masse group.
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_ValMat_Reutilisation_Prct = StringDecoder.Decode(931360);
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_ValMat_Recyclage_Prct = StringDecoder.Decode(931422);
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_ValMat_Remblayage_Prct = StringDecoder.Decode(931476);
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_ValEnergetique_Prct = StringDecoder.Decode(931532);
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_Elimination_Incineration_Prct = StringDecoder.Decode(931582);
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_Elimination_Enfouissement_Prct = StringDecoder.Decode(931652);
                // These three assignments sit between the _Prct and _MP groups. Col_PEMCategorie
                // reuses 930264 from C_Dch99_Colonnes, while the other two use their own
                // identifiers.
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_PEMCategorie = StringDecoder.Decode(930264);
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_FilieresExutoires = StringDecoder.Decode(931724);
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_ConditionsTechniques = StringDecoder.Decode(931770);
                // The _MP group runs from 931822 to 932094, again one identifier per category, in
                // the _Masse order.
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_ValMat_Reutilisation_MP = StringDecoder.Decode(931822);
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_ValMat_Recyclage_MP = StringDecoder.Decode(931880);
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_ValMat_Remblayage_MP = StringDecoder.Decode(931930);
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_ValEnergetique_MP = StringDecoder.Decode(931982);
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_Elimination_Incineration_MP = StringDecoder.Decode(932028);
                // This is the last Decode in the file. Once it returns, the CLR marks this class
                // as initialized, and later field reads go straight to the stored strings without
                // running the constructor again.
                Mdl_Divers_impression.C_Dch97_Colonnes.Col_Elimination_Enfouissement_MP = StringDecoder.Decode(932094);
            }
        }
    }
}
