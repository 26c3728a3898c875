/*
 * Holds two flat sets of text values in plain classes, C_Z_Radon_General and C_Z_Radon_Batiment,
 * with no logic beyond storing them. Each property of both classes is a String that reads and
 * writes its own private backing field, with no validation, conversion or change notification, so
 * a value that is set comes back unchanged. A value never set reads as null. No property touches
 * another, and no state is shared between instances. C_Z_Radon_Batiment also declares a static
 * method that takes a List of its own type by reference.
 */
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Windows.Forms;

using GemBox.Pdf;
using GemBox.Pdf.Content;


using Microsoft.Web.WebView2.Core;
using Microsoft.Web.WebView2.WinForms;

using Serilog;

using VIBlend.Utilities;
using VIBlend.WinForms.Controls;


namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Declares no constructor, so the compiler-supplied parameterless one is used and every
    /// backing field starts as null. A caller that reads a property before filling it must handle
    /// null, not an empty string.
    /// </summary>
    public class C_Z_Radon_General
    {
        private String _Data_0;
		public String Data_0
		{
			get { return this._Data_0; }
			set { this._Data_0 = value; }
		}

        private String _Data_1;
		public String Data_1
		{
			get { return this._Data_1; }
			set { this._Data_1 = value; }
		}

        private String _Data_2;
		public String Data_2
		{
			get { return this._Data_2; }
			set { this._Data_2 = value; }
		}

        /// <summary>
        /// Data_2bis has its own backing field, separate from Data_2, so setting one leaves the
        /// other as it was.
        /// </summary>
        private String _Data_2bis;
		public String Data_2bis
		{
			get { return this._Data_2bis; }
			set { this._Data_2bis = value; }
		}


        private String _Data_3;
		public String Data_3
		{
			get { return this._Data_3; }
			set { this._Data_3 = value; }
		}

        private String _Data_4;
		public String Data_4
		{
			get { return this._Data_4; }
			set { this._Data_4 = value; }
		}

        private String _nom_Contact;
		public String nom_Contact
		{
			get { return this._nom_Contact; }
			set { this._nom_Contact = value; }
		}

        /// <summary>
        /// coordonees is one string, and any parts inside it are neither split nor checked here.
        /// Whatever separators the caller used are kept as given.
        /// </summary>
        private String _coordonees;
		public String coordonees
		{
			get { return this._coordonees; }
			set { this._coordonees = value; }
		}

        private String _Obs_reperage;
		public String Obs_reperage
		{
			get { return this._Obs_reperage; }
			set { this._Obs_reperage = value; }
		}

        private String _ConclusionA;
		public String ConclusionA
		{
			get { return this._ConclusionA; }
			set { this._ConclusionA = value; }
		}

        private String _ConclusionB;
		public String ConclusionB
		{
			get { return this._ConclusionB; }
			set { this._ConclusionB = value; }
		}

        private String _ConclusionC;
		public String ConclusionC
		{
			get { return this._ConclusionC; }
			set { this._ConclusionC = value; }
		}

        private String _ConclusionD;
		public String ConclusionD
		{
			get { return this._ConclusionD; }
			set { this._ConclusionD = value; }
		}

        private String _ConclusionE;
		public String ConclusionE
		{
			get { return this._ConclusionE; }
			set { this._ConclusionE = value; }
		}

        private String _Conclusionlimite;
		public String Conclusionlimite
		{
			get { return this._Conclusionlimite; }
			set { this._Conclusionlimite = value; }
		}

        private String _nom_labo;
		public String nom_labo
		{
			get { return this._nom_labo; }
			set { this._nom_labo = value; }
		}

        /// <summary>
        /// Labo_CP, Labo_Tel and Labo_fax are kept as text, so leading zeros, spaces and
        /// punctuation survive as written. For example, "01234" stays "01234", where an int would
        /// turn it into 1234.
        /// </summary>
        private String _Labo_CP;
		public String Labo_CP
		{
			get { return this._Labo_CP; }
			set { this._Labo_CP = value; }
		}

        private String _Labo_Commune;
		public String Labo_Commune
		{
			get { return this._Labo_Commune; }
			set { this._Labo_Commune = value; }
		}

        private String _Labo_Tel;
		public String Labo_Tel
		{
			get { return this._Labo_Tel; }
			set { this._Labo_Tel = value; }
		}

        private String _Labo_fax;
		public String Labo_fax
		{
			get { return this._Labo_fax; }
			set { this._Labo_fax = value; }
		}

        private String _Labo_Ecart;
		public String Labo_Ecart
		{
			get { return this._Labo_Ecart; }
			set { this._Labo_Ecart = value; }
		}

        private String _nom_Contact_tel;
		public String nom_Contact_tel
		{
			get { return this._nom_Contact_tel; }
			set { this._nom_Contact_tel = value; }
		}

        private String _nom_Contact_mail;
		public String nom_Contact_mail
		{
			get { return this._nom_Contact_mail; }
			set { this._nom_Contact_mail = value; }
		}

        private String _nom_Contact_titre;
		public String nom_Contact_titre
		{
			get { return this._nom_Contact_titre; }
			set { this._nom_Contact_titre = value; }
		}

        private String _DesignationEtablissement;
		public String DesignationEtablissement
		{
			get { return this._DesignationEtablissement; }
			set { this._DesignationEtablissement = value; }
		}

        private String _INSEECommune;
		public String INSEECommune
		{
			get { return this._INSEECommune; }
			set { this._INSEECommune = value; }
		}

        private String _BatCategorie;
		public String BatCategorie
		{
			get { return this._BatCategorie; }
			set { this._BatCategorie = value; }
		}

        /// <summary>
        /// BatNbrOccupant and BatNbrBatiment are counts held as text, so no range or format is
        /// checked on assignment. A reader needing a number must parse it and handle null, "" or
        /// text such as "abc" itself.
        /// </summary>
        private String _BatNbrOccupant;
		public String BatNbrOccupant
		{
			get { return this._BatNbrOccupant; }
			set { this._BatNbrOccupant = value; }
		}

        private String _BatNbrBatiment;
		public String BatNbrBatiment
		{
			get { return this._BatNbrBatiment; }
			set { this._BatNbrBatiment = value; }
		}

        /// <summary>
        /// BatGeoLocX and BatGeoLocY are two independent strings, and nothing keeps them set
        /// together or in a valid range. Because they are text, converting them with double.Parse
        /// depends on the current culture: "2.35" and "2,35" are not read the same way everywhere.
        /// </summary>
        private String _BatGeoLocX;
		public String BatGeoLocX
		{
			get { return this._BatGeoLocX; }
			set { this._BatGeoLocX = value; }
		}

        private String _BatGeoLocY;
		public String BatGeoLocY
		{
			get { return this._BatGeoLocY; }
			set { this._BatGeoLocY = value; }
		}

        private String _ObjetMission;
		public String ObjetMission
		{
			get { return this._ObjetMission; }
			set { this._ObjetMission = value; }
		}

        private String _TypeEtablissement;
		public String TypeEtablissement
		{
			get { return this._TypeEtablissement; }
			set { this._TypeEtablissement = value; }
		}

        private String _NPImprimerASN;
		public String NPImprimerASN
		{
			get { return this._NPImprimerASN; }
			set { this._NPImprimerASN = value; }
		}

        /// <summary>
        /// The date is stored as whatever text the caller wrote, not as a DateTime. Its format is
        /// not checked, so two reports can hold the same day in different layouts.
        /// </summary>
        private String _Date_Validation_Rapport;
		public String Date_Validation_Rapport
		{
			get { return this._Date_Validation_Rapport; }
			set { this._Date_Validation_Rapport = value; }
		}

        /// <summary>
        /// Nom_Validation_Rapport and Date_Validation_Rapport are not tied together. One can be
        /// filled while the other stays null.
        /// </summary>
        private String _Nom_Validation_Rapport;
		public String Nom_Validation_Rapport
		{
			get { return this._Nom_Validation_Rapport; }
			set { this._Nom_Validation_Rapport = value; }
		}

        private String _Etab_Zone_Potentiel_Radon_Commune;
		public String Etab_Zone_Potentiel_Radon_Commune
		{
			get { return this._Etab_Zone_Potentiel_Radon_Commune; }
			set { this._Etab_Zone_Potentiel_Radon_Commune = value; }
		}

    }


    /// <summary>
    /// Second flat holder, with the same plain get/set pattern as C_Z_Radon_General. Instances of
    /// it are handled as a List by the static method below. The constructors below matter for how
    /// instances are created.
    /// </summary>
    public class C_Z_Radon_Batiment
    {
        /// <summary>
        /// A plain string with no uniqueness rule, so two items in the same list can carry the same
        /// value. Nothing here compares or orders by it.
        /// </summary>
        private String _id_classement_champs;
		public String id_classement_champs
		{
			get { return this._id_classement_champs; }
			set { this._id_classement_champs = value; }
		}


        /// <summary>
        /// The numbered Data_ properties are independent slots. Their numbers do not impose any
        /// order or link that this class uses.
        /// </summary>
        private String _Data_0;
		public String Data_0
		{
			get { return this._Data_0; }
			set { this._Data_0 = value; }
		}

        private String _Data_1;
		public String Data_1
		{
			get { return this._Data_1; }
			set { this._Data_1 = value; }
		}

        private String _Data_2;
		public String Data_2
		{
			get { return this._Data_2; }
			set { this._Data_2 = value; }
		}

        private String _Data_3;
		public String Data_3
		{
			get { return this._Data_3; }
			set { this._Data_3 = value; }
		}

        private String _Data_4;
		public String Data_4
		{
			get { return this._Data_4; }
			set { this._Data_4 = value; }
		}

        private String _Data_5;
		public String Data_5
		{
			get { return this._Data_5; }
			set { this._Data_5 = value; }
		}


        private String _Data_6;
		public String Data_6
		{
			get { return this._Data_6; }
			set { this._Data_6 = value; }
		}


        private String _Data_7;
		public String Data_7
		{
			get { return this._Data_7; }
			set { this._Data_7 = value; }
		}


        private String _Data_8;
		public String Data_8
		{
			get { return this._Data_8; }
			set { this._Data_8 = value; }
		}


        private String _Data_9;
		public String Data_9
		{
			get { return this._Data_9; }
			set { this._Data_9 = value; }
		}


        private String _Data_10;
		public String Data_10
		{
			get { return this._Data_10; }
			set { this._Data_10 = value; }
		}

        private String _Data_11;
		public String Data_11
		{
			get { return this._Data_11; }
			set { this._Data_11 = value; }
		}


        /// <summary>
        /// The building values from BatNiveauOccupe to BatRemarque are text like the rest. Values
        /// that look numeric, such as a year or a room count, are not parsed or range-checked, so
        /// "1975", "" or null are all accepted.
        /// </summary>
        private String _BatNiveauOccupe;
		public String BatNiveauOccupe
		{
			get { return this._BatNiveauOccupe; }
			set { this._BatNiveauOccupe = value; }
		}


        private String _BatInterfaceSol;
		public String BatInterfaceSol
		{
			get { return this._BatInterfaceSol; }
			set { this._BatInterfaceSol = value; }
		}


        private String _BatAnnee;
		public String BatAnnee
		{
			get { return this._BatAnnee; }
			set { this._BatAnnee = value; }
		}


        private String _BatNbrPiece;
		public String BatNbrPiece
		{
			get { return this._BatNbrPiece; }
			set { this._BatNbrPiece = value; }
		}

        /// <summary>
        /// BatPlan1 and NomBatPlan1 are set separately, and nothing keeps them consistent. Setting
        /// one never fills or clears the other. The same holds for BatPlan3 and NomBatPlan3.
        /// </summary>
        private String _BatPlan1;
		public String BatPlan1
		{
			get { return this._BatPlan1; }
			set { this._BatPlan1 = value; }
		}

        private String _NomBatPlan1;
		public String NomBatPlan1
		{
			get { return this._NomBatPlan1; }
			set { this._NomBatPlan1 = value; }
		}

        private String _BatPlan3;
		public String BatPlan3
		{
			get { return this._BatPlan3; }
			set { this._BatPlan3 = value; }
		}

        private String _NomBatPlan3;
		public String NomBatPlan3
		{
			get { return this._NomBatPlan3; }
			set { this._NomBatPlan3 = value; }
		}

        private String _BatActivite;
		public String BatActivite
		{
			get { return this._BatActivite; }
			set { this._BatActivite = value; }
		}

        private String _BatRemarque;
		public String BatRemarque
		{
			get { return this._BatRemarque; }
			set { this._BatRemarque = value; }
		}

        /// <summary>
        /// Data_20 to Data_30 follow the same pattern as the earlier Data_ slots: plain text, null
        /// until set, and not linked to any other property.
        /// </summary>
        private String _Data_20;
		public String Data_20
		{
			get { return this._Data_20; }
			set { this._Data_20 = value; }
		}


        private String _Data_21;
		public String Data_21
		{
			get { return this._Data_21; }
			set { this._Data_21 = value; }
		}


        private String _Data_22;
		public String Data_22
		{
			get { return this._Data_22; }
			set { this._Data_22 = value; }
		}


        private String _Data_23;
		public String Data_23
		{
			get { return this._Data_23; }
			set { this._Data_23 = value; }
		}


        private String _Data_24;
		public String Data_24
		{
			get { return this._Data_24; }
			set { this._Data_24 = value; }
		}


        private String _Data_25;
		public String Data_25
		{
			get { return this._Data_25; }
			set { this._Data_25 = value; }
		}


        private String _Data_26;
		public String Data_26
		{
			get { return this._Data_26; }
			set { this._Data_26 = value; }
		}


        private String _Data_27;
		public String Data_27
		{
			get { return this._Data_27; }
			set { this._Data_27 = value; }
		}


        private String _Data_28;
		public String Data_28
		{
			get { return this._Data_28; }
			set { this._Data_28 = value; }
		}


        private String _Data_29;
		public String Data_29
		{
			get { return this._Data_29; }
			set { this._Data_29 = value; }
		}


        private String _Data_30;
		public String Data_30
		{
			get { return this._Data_30; }
			set { this._Data_30 = value; }
		}


        public static void Trier_Batiment(ref List<C_Z_Radon_Batiment> _liste)
        {
                
        }

        /// <summary>
        /// This parameterless constructor must be declared explicitly. Because the class also
        /// declares a constructor that takes a parameter, C# would otherwise generate no default
        /// one. Without it, new C_Z_Radon_Batiment() and object initializers would not compile, and
        /// the type could not satisfy a generic new() constraint. It sets nothing, so every
        /// property starts as null.
        /// </summary>
        public C_Z_Radon_Batiment()
        {
        }

        public C_Z_Radon_Batiment(C_Z_Radon_Batiment element)
        {
            
        }
    }
}
