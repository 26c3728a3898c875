/*
 * Holds seven mutable record classes whose properties are all strings, each backed by a private
 * field, with no parsing, validation or side effects between get and set. Each class carries an
 * id_classement_champs value and a component-key property alongside its own columns.
 * C_Z_Dechet_Batiments spells that key Clef_composant while the other classes use ClefComposant,
 * so any code that maps columns to properties by name must handle both spellings. Nothing here
 * reads or writes storage: callers fill instances through the setters and read them back through
 * the getters. The parameterless constructors leave every field null until a setter runs.
 */
using GemBox.Pdf.Content;
using GemBox.Pdf.Content.Colors;
using LorbeNex;
using System;
using System.Data.SQLite;
using System.Runtime.InteropServices;
using System.Security.Policy;
using System.Windows.Forms;
using static LorbeNex.Gestion_BD;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Groups one component's waste figures as text: six _Masse values paired by prefix with six
    /// _Prct values, plus Volume, Encombrement and three descriptive fields. Because each value is
    /// a string, numbers keep whatever format the caller supplied, so "12,5" and "12.5" are
    /// different values. No rule here makes the six percentages add up to 100.
    /// </summary>
    public class C_Z_Dechet_Resultats
    {
        /// <summary>
        /// One declaration lists all 21 backing fields: the key fields, then the six _Masse fields,
        /// then the six _Prct fields in the same prefix order, then the three trailing text fields.
        /// A new column needs both a field here and a matching property below.
        /// </summary>
        string _id_classement_champs, _ClefComposant, _Type, _Appellation, _Volume, _Encombrement, _ValMat_Reutilisation_Masse,
            _ValMat_Recyclage_Masse, _ValMat_Remblayage_Masse, _ValEnergetique_Masse, _Elimination_Incineration_Masse, _Elimination_Enfouissement_Masse,
            _ValMat_Reutilisation_Prct, _ValMat_Recyclage_Prct, _ValMat_Remblayage_Prct, _ValEnergetique_Prct, _Elimination_Incineration_Prct, _Elimination_Enfouissement_Prct,
            _PEMCategorie, _FilieresExutoires, _ConditionsTechniques;
        /// <summary>
        /// The class has no change notification, so a data-bound control shows a value set here
        /// only after it reads the object again.
        /// </summary>
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set
            { _id_classement_champs = value; }
        }
        public C_Z_Dechet_Resultats()
        {
        }
        public C_Z_Dechet_Resultats(C_Z_Dechet_Resultats _C_Z_Dechet_ListeDechets, bool changer_clef_compsant)
        {
        }
        public string ClefComposant
        {
            get { return this._ClefComposant; }
            set { this._ClefComposant = value; }
        }
        public string Type
        {
            get { return this._Type; }
            set { this._Type = value; }
        }
        public string Appellation
        {
            get { return this._Appellation; }
            set { this._Appellation = value; }
        }
        public string Volume
        {
            get { return this._Volume; }
            set { this._Volume = value; }
        }
        public string Encombrement
        {
            get { return this._Encombrement; }
            set { this._Encombrement = value; }
        }
        /// <summary>
        /// This value and ValMat_Reutilisation_Prct further down are separate strings, so setting
        /// one never updates the other. Each of the six mass and percentage pairs works the same
        /// way.
        /// </summary>
        public string ValMat_Reutilisation_Masse
        {
            get { return this._ValMat_Reutilisation_Masse; }
            set { this._ValMat_Reutilisation_Masse = value; }
        }
        public string ValMat_Recyclage_Masse
        {
            get { return this._ValMat_Recyclage_Masse; }
            set { this._ValMat_Recyclage_Masse = value; }
        }
        public string ValMat_Remblayage_Masse
        {
            get { return this._ValMat_Remblayage_Masse; }
            set { this._ValMat_Remblayage_Masse = value; }
        }
        public string ValEnergetique_Masse
        {
            get { return this._ValEnergetique_Masse; }
            set { this._ValEnergetique_Masse = value; }
        }
        public string Elimination_Incineration_Masse
        {
            get { return this._Elimination_Incineration_Masse; }
            set { this._Elimination_Incineration_Masse = value; }
        }
        public string Elimination_Enfouissement_Masse
        {
            get { return this._Elimination_Enfouissement_Masse; }
            set { this._Elimination_Enfouissement_Masse = value; }
        }
        /// <summary>
        /// Stores any text unchanged, including null or "150". No range check keeps a percentage
        /// between 0 and 100, and nothing derives it from the matching _Masse value.
        /// </summary>
        public string ValMat_Reutilisation_Prct
        {
            get { return this._ValMat_Reutilisation_Prct; }
            set { this._ValMat_Reutilisation_Prct = value; }
        }
        public string ValMat_Recyclage_Prct
        {
            get { return this._ValMat_Recyclage_Prct; }
            set { this._ValMat_Recyclage_Prct = value; }
        }
        public string ValMat_Remblayage_Prct
        {
            get { return this._ValMat_Remblayage_Prct; }
            set { this._ValMat_Remblayage_Prct = value; }
        }
        public string ValEnergetique_Prct
        {
            get { return this._ValEnergetique_Prct; }
            set { this._ValEnergetique_Prct = value; }
        }
        public string Elimination_Incineration_Prct
        {
            get { return this._Elimination_Incineration_Prct; }
            set { this._Elimination_Incineration_Prct = value; }
        }
        public string Elimination_Enfouissement_Prct
        {
            get { return this._Elimination_Enfouissement_Prct; }
            set { this._Elimination_Enfouissement_Prct = value; }
        }
        /// <summary>
        /// This property and the two after it are free text with no fixed set of allowed values.
        /// </summary>
        public string PEMCategorie
        {
            get { return this._PEMCategorie; }
            set { this._PEMCategorie = value; }
        }
        public string FilieresExutoires
        {
            get { return this._FilieresExutoires; }
            set { this._FilieresExutoires = value; }
        }
        public string ConditionsTechniques
        {
            get { return this._ConditionsTechniques; }
            set { this._ConditionsTechniques = value; }
        }
    }

    /// <summary>
    /// Ties a component key to a NomFilliere, a Localisation and a typeDechet. Nothing here keeps
    /// ClefComposant unique, so several instances may share one key.
    /// </summary>
    public class C_Z_Dechet_FilliereRet
    {
        string _id_classement_champs, _id, _ClefComposant, _NomFilliere, _Localisation, _typeDechet;
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set
            { _id_classement_champs = value; }
        }       
        public C_Z_Dechet_FilliereRet()
        {
        }
        public C_Z_Dechet_FilliereRet(C_Z_Dechet_FilliereRet _C_Z_Dechet_FilliereRet, bool changer_clef_compsant)
        {

        }
        /// <summary>
        /// Kept separately from id_classement_champs. Both are plain strings and start as null, so
        /// each must be set on its own.
        /// </summary>
        public string id
        {
            get { return this._id; }
            set { this._id = value; }
        }
        public string ClefComposant
        {
            get { return this._ClefComposant; }
            set { this._ClefComposant = value; }
        }
        public string Localisation
        {
            get { return this._Localisation; }
            set { this._Localisation = value; }
        }
        public string NomFilliere
        {
            get { return this._NomFilliere; }
            set { this._NomFilliere = value; }
        }
        public string typeDechet
        {
            get { return this._typeDechet; }
            set { this._typeDechet = value; }
        }
    }

    /// <summary>
    /// Holds one imported line for a component: its own id, a Localisation and Description, and the
    /// four text fields Etat, Resultat, filtre and traite.
    /// </summary>
    public class C_Z_Dechet_Import
    {
        /// <summary>
        /// filtre and traite are strings, not bool, so any test on them compares text, and null, ""
        /// and "0" are three distinct values.
        /// </summary>
        string _id_classement_champs, _id, _ClefComposant, _Localisation, _Description, _Resultat, _Etat, _filtre, _traite;
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set
            { _id_classement_champs = value; }
        }
        public C_Z_Dechet_Import()
        {
        }
        public C_Z_Dechet_Import(C_Z_Dechet_Import _C_Z_Dechet_Import)
        {

        }
        public string id
        {
            get { return this._id; }
            set { this._id = value; }
        }
        public string ClefComposant
        {
            get { return this._ClefComposant; }
            set { this._ClefComposant = value; }
        }
        public string Localisation
        {
            get { return this._Localisation; }
            set { this._Localisation = value; }
        }
        public string Description
        {
            get { return this._Description; }
            set { this._Description = value; }
        }

        public string Etat
        {
            get { return this._Etat; }
            set { this._Etat = value; }
        }
        public string Resultat
        {
            get { return this._Resultat; }
            set { this._Resultat = value; }
        }
        public string filtre
        {
            get { return this._filtre; }
            set { this._filtre = value; }
        }
        /// <summary>
        /// Takes any string. Callers that read this field must agree on which text values they
        /// write to it.
        /// </summary>
        public string traite
        {
            get { return this._traite; }
            set { this._traite = value; }
        }
    }

    /// <summary>
    /// Describes one building. Annee and the three surface values are stored as text, so nothing
    /// checks that Surface_demol plus Surface_reno fits within Surface. For example, "300" and
    /// "250" against a Surface of "400" are accepted as given.
    /// </summary>
    public class C_Z_Dechet_Batiments
    {
        string _id_classement_champs, _Clef_composant, _Nom, _Type, _Annee, _Surface, _Surface_demol, _Surface_reno, _Activité, _Description;
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set
            { _id_classement_champs = value; }
        }
        public C_Z_Dechet_Batiments()
        {
        }
        public C_Z_Dechet_Batiments(C_Z_Dechet_Batiments _C_Z_Dechet_Zone_Toutes)
        {

        }
        /// <summary>
        /// Uses an underscore, unlike the ClefComposant property in the other classes, so copying
        /// between types by property name will not match this one.
        /// </summary>
        public string Clef_composant
        {
            get { return this._Clef_composant; }
            set { this._Clef_composant = value; }
        }
        public string Nom
        {
            get { return this._Nom; }
            set { this._Nom = value; }
        }
        public string Type
        {
            get { return this._Type; }
            set { this._Type = value; }
        }
        public string Annee
        {
            get { return this._Annee; }
            set { this._Annee = value; }
        }
        public string Surface
        {
            get { return this._Surface; }
            set { this._Surface = value; }
        }

        public string Surface_demol
        {
            get { return this._Surface_demol; }
            set { this._Surface_demol = value; }
        }
        public string Surface_reno
        {
            get { return this._Surface_reno; }
            set { this._Surface_reno = value; }
        }
        /// <summary>
        /// The identifier contains a non-ASCII letter, which C# allows. Reflection or column
        /// mapping must use exactly the same spelling.
        /// </summary>
        public string Activité
        {
            get { return this._Activité; }
            set { this._Activité = value; }
        }
        public string Description
        {
            get { return this._Description; }
            set { this._Description = value; }
        }
    }

    /// <summary>
    /// Describes one zone. Batiment is a string, not a reference to a C_Z_Dechet_Batiments object,
    /// so a zone is linked to its building only by matching text the caller supplies.
    /// </summary>
    public class C_Z_Dechet_Zone_Toutes
    {
        string _id_classement_champs, _id, _Batiment, _Piece, _Description, _Plan, _ClefComposant, _Justification;
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set
            { _id_classement_champs = value; }
        }
        public C_Z_Dechet_Zone_Toutes()
        {
        }
        public C_Z_Dechet_Zone_Toutes(C_Z_Dechet_Zone_Toutes _C_Z_Dechet_Zone_Toutes)
        {

        }
        public string id
        {
            get { return this._id; }
            set { this._id = value; }
        }
        public string Batiment
        {
            get { return this._Batiment; }
            set { this._Batiment = value; }
        }
        public string Piece
        {
            get { return this._Piece; }
            set { this._Piece = value; }
        }
        public string Description
        {
            get { return this._Description; }
            set { this._Description = value; }
        }
        /// <summary>
        /// Free text kept beside Description. The two are independent, and either may stay null.
        /// </summary>
        public string Justification
        {
            get { return this._Justification; }
            set { this._Justification = value; }
        }

        /// <summary>
        /// Stored as a string with no format check, so its meaning rests entirely on the value the
        /// caller writes.
        /// </summary>
        public string Plan
        {
            get { return this._Plan; }
            set { this._Plan = value; }
        }
        public string ClefComposant
        {
            get { return this._ClefComposant; }
            set { this._ClefComposant = value; }
        }
    }

    /// <summary>
    /// Describes one document attached to a component. Validite and DemandeLe are strings rather
    /// than dates, so any ordering by them compares text: "10/01" sorts before "2/01".
    /// </summary>
    public class C_Z_Dechet_Liste_Documents
    {
        string _id_classement_champs, _ClefComposant, _Origine, _Designation, _Validite, _Commentaire,
            _DemandeLe, _EtatDocument;
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set
            { _id_classement_champs = value; }
        }
        public C_Z_Dechet_Liste_Documents()
        {
        }

        public string ClefComposant
        {
            get { return this._ClefComposant; }
            set { this._ClefComposant = value; }
        }
        public string Origine
        {
            get { return this._Origine; }
            set { this._Origine = value; }
        }
        public string Designation
        {
            get { return this._Designation; }
            set { this._Designation = value; }
        }
        public string Validite
        {
            get { return this._Validite; }
            set { this._Validite = value; }
        }
        public string Commentaire
        {
            get { return this._Commentaire; }
            set { this._Commentaire = value; }
        }
        public string DemandeLe
        {
            get { return this._DemandeLe; }
            set { this._DemandeLe = value; }
        }
        /// <summary>
        /// Free text. No set of allowed states is enforced here, so callers that compare it must
        /// write the same spellings they test for.
        /// </summary>
        public string EtatDocument
        {
            get { return this._EtatDocument; }
            set { this._EtatDocument = value; }
        }
    }
}
