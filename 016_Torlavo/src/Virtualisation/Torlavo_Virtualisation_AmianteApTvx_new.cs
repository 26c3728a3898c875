/*
 * Plain data-holder classes keep string values grouped under a shared ClefComposant key, and four
 * of the five also carry an id_classement_champs value. The property accessors store and return
 * their values with no validation or conversion, so every value starts as null and accepts any
 * text, including empty strings. The only logic in the file is Trier_Surface. It reorders a list
 * of surface records in place by an integer rank, then by Secteur, then by ElementConstitutif.
 * Nothing here enforces an order of calls between the classes.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel.DataAnnotations;
using Torlavo.BaseDeDonnee;

namespace Torlavo.Virtualisation
{
    #region AmianteApTvx

    /// <summary>
    /// Holds one record's descriptive values as strings plus a public integer rank, secteur_order.
    /// A list of these records can be put in display order with the static Trier_Surface.
    /// </summary>
    public class C_Z_AmianteApTvx_AnalyseSurface
    {
        /// <summary>
        /// Carries no logic and takes no part in sorting. The value is stored exactly as given,
        /// null included.
        /// </summary>
        string _id_classement_champs;

        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }


        public C_Z_AmianteApTvx_AnalyseSurface()
        {
        }

        public C_Z_AmianteApTvx_AnalyseSurface(C_Z_AmianteApTvx_AnalyseSurface element)
        {
        }

        string _id;

        public string id
        {
            get { return _id; }
            set { _id = value; }
        }

        string _ClefComposant;

        /// <summary>
        /// The same key name appears in every class in this file. Records of different types can
        /// share one value, but nothing here checks or links them.
        /// </summary>
        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }


        /// <summary>
        /// A second key kept apart from ClefComposant. Neither key is read by the sort or by any
        /// other member in this file.
        /// </summary>
        string _ClefComposantSecteur;

        public string ClefComposantSecteur
        {
            get { return _ClefComposantSecteur; }
            set { _ClefComposantSecteur = value; }
        }

        string _Secteur;

        /// <summary>
        /// Second sort key in Trier_Surface. It is used only to break ties among records with equal
        /// secteur_order, and it is compared as a string.
        /// </summary>
        public string Secteur
        {
            get { return _Secteur; }
            set { _Secteur = value; }
        }

        string _ElementConstitutif;

        /// <summary>
        /// Third and last sort key in Trier_Surface. It only matters when both secteur_order and
        /// Secteur are equal.
        /// </summary>
        public string ElementConstitutif
        {
            get { return _ElementConstitutif; }
            set { _ElementConstitutif = value; }
        }

        string _Classe;

        public string Classe
        {
            get { return _Classe; }
            set { _Classe = value; }
        }

        string _ResidusAbsenceSurface;

        public string ResidusAbsenceSurface
        {
            get { return _ResidusAbsenceSurface; }
            set { _ResidusAbsenceSurface = value; }
        }

        string _ResidusAbsence;

        public string ResidusAbsence
        {
            get { return _ResidusAbsence; }
            set { _ResidusAbsence = value; }
        }

        string _ResidusIncrustes;

        public string ResidusIncrustes
        {
            get { return _ResidusIncrustes; }
            set { _ResidusIncrustes = value; }
        }

        string _ResidusLibres;

        public string ResidusLibres
        {
            get { return _ResidusLibres; }
            set { _ResidusLibres = value; }
        }

        string _ResidusPresenceMPCA;

        public string ResidusPresenceMPCA
        {
            get { return _ResidusPresenceMPCA; }
            set { _ResidusPresenceMPCA = value; }
        }

        string _Resultats;

        public string Resultats
        {
            get { return _Resultats; }
            set { _Resultats = value; }
        }

        string _ResidusLibresPonctuels;

        public string ResidusLibresPonctuels
        {
            get { return _ResidusLibresPonctuels; }
            set { _ResidusLibresPonctuels = value; }
        }
        string _Procede;

        public string Procede
        {
            get { return _Procede; }
            set { _Procede = value; }
        }
        string _Encaps_Application;

        public string Encaps_Application
        {
            get { return _Encaps_Application; }
            set { _Encaps_Application = value; }
        }
        string _Encaps_NonApplication;

        public string Encaps_NonApplication
        {
            get { return _Encaps_NonApplication; }
            set { _Encaps_NonApplication = value; }
        }

        string _Encaps_ResidusLibresMineurs;

        public string Encaps_ResidusLibresMineurs
        {
            get { return _Encaps_ResidusLibresMineurs; }
            set { _Encaps_ResidusLibresMineurs = value; }
        }
        string _Encaps_Resultats;

        string _Commentaires;

        public string Commentaires
        {
            get { return _Commentaires; }
            set { _Commentaires = value; }
        }

        string _TypeExamun;

        public string TypeExamun
        {
            get { return _TypeExamun; }
            set { _TypeExamun = value; }
        }

        string _Photo;

        public string Photo
        {
            get { return _Photo; }
            set { _Photo = value; }
        }

        string _Localisation;

        public string Localisation
        {
            get { return _Localisation; }
            set { _Localisation = value; }
        }


        string _NumSurface;

        public string NumSurface
        {
            get { return _NumSurface; }
            set { _NumSurface = value; }
        }
        /// <summary>
        /// Primary sort key, and unlike the other members it is a public field with no property.
        /// Records never given a rank all stay at 0, so they group together and are ordered among
        /// themselves by Secteur and ElementConstitutif.
        /// </summary>
        public int secteur_order = 0;

        /// <summary>
        /// Reorders the caller's list object itself rather than handing back a new one, so other
        /// references to that same list see the new order. A null list makes the LINQ OrderBy call
        /// throw ArgumentNullException, and an empty list stays empty.
        /// </summary>
        public static void Trier_Surface(ref List<C_Z_AmianteApTvx_AnalyseSurface> _liste)
        {
            // The keys are compared in turn: rank, then Secteur, then ElementConstitutif. Strings
            // use the default comparer, which puts null before any text. For example, (1,"B"),
            // (0,"Z"), (1,"A") become (0,"Z"), (1,"A"), (1,"B"). Because LINQ ordering is stable,
            // records equal on all three keys keep their original relative order.
            var _my_SortedList = _liste.OrderBy(a => (int)(a.secteur_order)).ThenBy(b => (string)(b.Secteur)).ThenBy(c => (string)(c.ElementConstitutif)).ToList();
            // ToList above must run before this Clear. The ordered query is deferred and reads
            // from _liste, so clearing first would leave it enumerating an empty list, and the
            // caller would get nothing back.
            _liste.Clear();
            _liste.AddRange(_my_SortedList);
        }

    }

    /// <summary>
    /// Groups an observation text with three separate answer strings under a ClefComposant. It has
    /// no sorting or other behaviour of its own.
    /// </summary>
    public class C_Z_AmianteApTvx_Ecart_Norme
    {
        public C_Z_AmianteApTvx_Ecart_Norme()
        {
        }
        public C_Z_AmianteApTvx_Ecart_Norme(C_Z_AmianteApTvx_Ecart_Norme element)
        {
        }

        string _id_classement_champs;

        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }


        string _ClefComposant;

        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }

        string _Observation;

        public string Observation
        {
            get { return _Observation; }
            set { _Observation = value; }
        }
        /// <summary>
        /// Oui, Non and SO are independent strings. Nothing in this class stops more than one of
        /// them from being set at once, or all of them from being left null.
        /// </summary>
        string _Oui;

        public string Oui
        {
            get { return _Oui; }
            set { _Oui = value; }
        }

        string _Non;

        public string Non
        {
            get { return _Non; }
            set { _Non = value; }
        }
        string _SO;

        public string SO
        {
            get { return _SO; }
            set { _SO = value; }
        }
    }

    /// <summary>
    /// Describes one item by type, identifier, place and dates. Every value is kept as text, so no
    /// parsing or format checks happen when a value is assigned.
    /// </summary>
    public class C_Z_CREPApTx_Echantillons
    {
        string _id_classement_champs;

        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }


        public C_Z_CREPApTx_Echantillons()
        {
        }
        string _id;

        public string id
        {
            get { return _id; }
            set { _id = value; }
        }

        string _ClefComposant;

        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }

        string _Type;

        public string Type
        {
            get { return _Type; }
            set { _Type = value; }
        }
        string _Identifiant;

        public string Identifiant
        {
            get { return _Identifiant; }
            set { _Identifiant = value; }
        }

        public C_Z_CREPApTx_Echantillons(C_Z_CREPApTx_Echantillons _C_Z_CREPApTx_echantillons, bool changer_clef_compsant)
        {
        }

        /// <summary>
        /// DatePrelevement, DateReception and DateAnalyse are plain strings. Their format is not
        /// checked, and nothing here ensures they follow one another in time.
        /// </summary>
        string _DatePrelevement;

        public string DatePrelevement
        {
            get { return _DatePrelevement; }
            set { _DatePrelevement = value; }
        }

        string _NumLot;

        public string NumLot
        {
            get { return _NumLot; }
            set { _NumLot = value; }
        }

        string _Piece;

        public string Piece
        {
            get { return _Piece; }
            set { _Piece = value; }
        }

        string _Localisation;

        public string Localisation
        {
            get { return _Localisation; }
            set { _Localisation = value; }
        }

        string _NatureSol;

        public string NatureSol
        {
            get { return _NatureSol; }
            set { _NatureSol = value; }
        }

        string _EtatSol;

        public string EtatSol
        {
            get { return _EtatSol; }
            set { _EtatSol = value; }
        }

        string _SurfaceGabarit;

        public string SurfaceGabarit
        {
            get { return _SurfaceGabarit; }
            set { _SurfaceGabarit = value; }
        }

        string _Photo;

        public string Photo
        {
            get { return _Photo; }
            set { _Photo = value; }
        }

        string _Plan;

        public string Plan
        {
            get { return _Plan; }
            set { _Plan = value; }
        }

        string _DateReception;

        public string DateReception
        {
            get { return _DateReception; }
            set { _DateReception = value; }
        }

        string _DateAnalyse;

        public string DateAnalyse
        {
            get { return _DateAnalyse; }
            set { _DateAnalyse = value; }
        }

        /// <summary>
        /// The property name contains an accented letter, which is a legal C# identifier. Code that
        /// refers to it must use the exact spelling Résultats.
        /// </summary>
        string _Résultats;

        public string Résultats
        {
            get { return _Résultats; }
            set { _Résultats = value; }
        }

        string _Commentaires;

        public string Commentaires
        {
            get { return _Commentaires; }
            set { _Commentaires = value; }
        }


    }

    /// <summary>
    /// A small record of a type, a location and comments, tied to a ClefComposant and an id. Like
    /// the other classes, it only stores what it is given.
    /// </summary>
    public class C_Z_CREPApTx_Trace
    {
        string _id_classement_champs;

        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        public C_Z_CREPApTx_Trace()
        {
        }

        string _id;

        public string id
        {
            get { return _id; }
            set { _id = value; }
        }

        string _ClefComposant;

        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }

        string _Typetrace;

        public string Typetrace
        {
            get { return _Typetrace; }
            set { _Typetrace = value; }
        }

        string _Localisation;

        public string Localisation
        {
            get { return _Localisation; }
            set { _Localisation = value; }
        }

        string _Commentaires;

        public string Commentaires
        {
            get { return _Commentaires; }
            set { _Commentaires = value; }
        }
        // nouvelle methode de creation de copie 
        public C_Z_CREPApTx_Trace(C_Z_CREPApTx_Trace _C_Z_CREPApTx_trace, bool changer_clef_compsant)
        {
        }
    }

    /// <summary>
    /// Gathers single values for one ClefComposant. Unlike the other classes it has no id or
    /// id_classement_champs, and no constructor beyond the implicit default one.
    /// </summary>
    public class C_Z_CREPApTx_General
    {
        string _ClefComposant;

        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }

        /// <summary>
        /// The field is declared here, but its property comes after Datetravaux. It is held as
        /// text, so a count is never range-checked, and values that are not numbers are accepted as
        /// they are.
        /// </summary>
        string _NbrePersonne;

        string _Datetravaux;

        public string Datetravaux
        {
            get { return _Datetravaux; }
            set { _Datetravaux = value; }
        }

        public string NbrePersonne
        {
            get { return _NbrePersonne; }
            set { _NbrePersonne = value; }
        }
        string _DelaiAttente;

        public string DelaiAttente
        {
            get { return _DelaiAttente; }
            set { _DelaiAttente = value; }
        }

        string _TypeTravaux;

        public string TypeTravaux
        {
            get { return _TypeTravaux; }
            set { _TypeTravaux = value; }
        }

        string _LaboNom;

        public string LaboNom
        {
            get { return _LaboNom; }
            set { _LaboNom = value; }
        }

        string _LaboContact;

        public string LaboContact
        {
            get { return _LaboContact; }
            set { _LaboContact = value; }
        }

        string _LaboCoordonnee;

        public string LaboCoordonnee
        {
            get { return _LaboCoordonnee; }
            set { _LaboCoordonnee = value; }
        }

        /// <summary>
        /// DateEnvoiLabo and DateReceptionLabo are independent strings. Nothing compares them, so a
        /// receipt date earlier than the send date is stored without complaint.
        /// </summary>
        string _DateEnvoiLabo;

        public string DateEnvoiLabo
        {
            get { return _DateEnvoiLabo; }
            set { _DateEnvoiLabo = value; }
        }

        string _DateReceptionLabo;

        public string DateReceptionLabo
        {
            get { return _DateReceptionLabo; }
            set { _DateReceptionLabo = value; }
        }

        string _NumAnalyse;

        public string NumAnalyse
        {
            get { return _NumAnalyse; }
            set { _NumAnalyse = value; }
        }

        string _Observations;

        public string Observations
        {
            get { return _Observations; }
            set { _Observations = value; }
        }

        string _Conclusions;

        public string Conclusions
        {
            get { return _Conclusions; }
            set { _Conclusions = value; }
        }
    }

    #endregion
}
