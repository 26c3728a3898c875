using Torlavo.Controles;
using System;
using System.Collections.Generic;
using System.Linq;

using System.Windows.Forms;


namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Cette classe permet de mémoriser les caractéristiques d'un prélèvement d'amiante en empoussièrement statique
    /// </summary>
    public class C_Z_Amiante_EmpoussStatique_Prelevement
    {
        /// <summary>
        /// Donne l'identifiant du champs à fabriquer pour le Feuilletage_litige
        /// </summary>
        private string _id_classement_champs;

        /// <summary>
        /// Cet argument correspond à l'origine (l'ordre) de la zone dans ce tableau
        /// </summary>
        public int zone_order;

        /// <summary>
        /// Cet argument correspond à la clef de la zone d'empoussièrement
        /// </summary>
        private string _ClefComposantZone;

        /// <summary>
        /// Cet argument correspond à la clef du prélèvement d'empoussièrement
        /// </summary>
        private string _ClefComposantPrvlt;

        /// <summary>
        /// Cet argument permet de définir le nom de la pièce
        /// </summary>
        private string _NomPiece;

        /// <summary>
        /// Cet argument correspond à l'identification de la pompe qui a fait le prelevement
        /// </summary>
        private string _NomPompe;

        /// <summary>
        /// Cet argument correspond au nom du technicien qui a posé la pompe
        /// </summary>
        private string _NomTechnicien;

        /// <summary>
        /// Cet argument correspond au nom du technicien qui a récupéré la pompe
        /// </summary>
        private string _NomTechnicien_depose;

        /// <summary>
        /// Cet argument correspond à la photo associée au prélèvement avant 
        /// </summary>
        private string _Photo;

        /// <summary>
        /// Cet argument correspond à la photo associée au prélèvement après
        /// </summary>
        private string _PhotoApres;

        /// <summary>
        /// Cet argument correspond au nom du débitmetre utilisé
        /// </summary>
        private string _Debitmetre;

        /// <summary>
        /// Cet argument correspond au nom du débitmetre utilisé après pose
        /// </summary>
        private string _Debitmetre_depose;

        /// <summary>
        /// Cet argument correspond au numéro de série de la pompe utilisée
        /// </summary>
        private string _NumSeriePompe;

        /// <summary>
        /// Cet argument correspond au numéro de série de la pompe utilisée
        /// </summary>
        private string _NumSeriePompeIndice;

        /// <summary>
        /// Cet argument correspond au numéro de série de la pompe utilisée
        /// </summary>
        private string _NumSeriePompeIndiceHD;

        /// <summary>
        /// Cet argument correspond au numéro de série de la pompe utilisée
        /// </summary>
        private string _NumSeriePompeIndiceHF;

        /// <summary>
        /// Cet argument correspond au numéro de série de la pompe utilisée
        /// </summary>
        private string _NumSeriePompeIndiceVD;

        /// <summary>
        /// Cet argument correspond au numéro de série de la pompe utilisée
        /// </summary>
        private string _NumSeriePompeIndiceVF;

        /// <summary>
        /// Cet argument correspond au numéro de la cassette utilisée
        /// </summary>
        private string _NumCassette;

        /// <summary>
        /// Cet argument correspond au numéro du filtre utilisé
        /// </summary>
        private string _NumFiltre;

        /// <summary>
        /// Cet argument correspond au numéro du prélèvement blanc de chantier
        /// </summary>
        private string _NumBlancChantier;

        /// <summary>
        /// Cet argument correspond au numéro du prélèvement blanc de filtre
        /// </summary>
        private string _NumBlancFiltre;

        /// <summary>
        /// Cet argument correspond à la date de début de prélèvement
        /// </summary>
        private string _DateDebut;

        /// <summary>
        /// Cet argument correspond à la date de fin de prélèvement
        /// </summary>
        private string _DateFin;

        /// <summary>
        /// Cet argument correspond à l'heure du début de prélèvement
        /// </summary>
        private string _DateDebutH;

        /// <summary>
        /// Cet argument correspond à l'heure de fin de prélèvement
        /// </summary>
        private string _DateFinH;

        /// <summary>
        /// Cet argument correspond à la date de début de prélèvement
        /// </summary>
        private string _DateDebut2;

        /// <summary>
        /// Cet argument correspond à la date de fin de prélèvement
        /// </summary>
        private string _DateFin2;

        /// <summary>
        /// Cet argument correspond à l'heure du début de prélèvement
        /// </summary>
        private string _DateDebutH2;

        /// <summary>
        /// Cet argument correspond à l'heure de fin de prélèvement
        /// </summary>
        private string _DateFinH2;

        /// <summary>
        /// Cet argument correspond à la date de début de prélèvement
        /// </summary>
        private string _DateDebut3;

        /// <summary>
        /// Cet argument correspond à la date de fin de prélèvement
        /// </summary>
        private string _DateFin3;

        /// <summary>
        /// Cet argument correspond à l'heure du début de prélèvement
        /// </summary>
        private string _DateDebutH3;

        /// <summary>
        /// Cet argument correspond à l'heure de fin de prélèvement
        /// </summary>
        private string _DateFinH3;

        /// <summary>
        /// Cet argument correspond au temps d'exposition en Heure(s)
        /// </summary>
        private string _TempsExpositionH;

        /// <summary>
        /// Cet argument correspond au temps d'exposition en Minute
        /// </summary>
        private string _TempsExpositionM;

        /// <summary>
        /// Cet argument correspond au volume du  prelevement debut en dm/3
        /// </summary>
        private string _PompeVolDebut;

        /// <summary>
        /// Cet argument correspond au volume du prelevement fin en dm/3
        /// </summary>
        private string _PompeVolFin;

        /// <summary>
        /// Cet argument correspond au volume non corrigé en dm/3 c'est a dire (pompeVolFin - pompeVolDebut)
        /// </summary>
        private string _Volume;

        /// <summary>
        /// Cet argument correspond au volume corrigé en fonction du débit initial et du débit final en dm/3
        /// </summary>
        private string _VolumeCorrige;

        /// <summary>
        /// Cet argument correspond à la conformité du prélèvement sur le terrain. 
        /// Exemple (conformité sur le temps d'exposition et autres)
        /// </summary>
        private string _ConformitePrvt;

        /// <summary>
        /// Cet argument correspond à la conformité du prélèvement sur le terrain
        /// Concgtenation des conformites
        /// </summary>
        private string _Conformite2Prvt;

        /// <summary>
        /// Cet argument correspond à la conformité du prélèvement au niveau labo. (conformité sur la pertinence de la surface chargée et autres)
        /// </summary>
        private string _ConformiteLabo;

        /// <summary>
        /// Cet argument correspond à la conformité du prélèvement au niveau labo. (conformité sur la pertinence de la surface chargée et autres)
        /// </summary>
        private string _ConformiteLaboObj;

        /// <summary>
        /// Cet argument correspond à la conformité du prélèvement au niveau labo. (conformité sur la pertinence de la surface chargée et autres)
        /// </summary>
        private string _ConformiteLaboObj_detail;

        /// <summary>
        /// Cet argument correspond à l'agrement COFRAC au niveau labo. 
        /// </summary>
        private string _Cofrac;

        /// <summary>
        /// Cet argument correspond au débit initial en L/min 
        /// </summary>
        private string _DebitInitial;

        /// <summary>
        /// Extra initial flow readings, held next to DebitInitial. This class only stores them and
        /// never combines them.
        /// </summary>
        private string _DebitInitial_1;

        private string _DebitInitial_2;

        private string _DebitInitial_3;

        /// <summary>
        /// Cet argument correspond au débit initial en L/min 
        /// </summary>
        private string _DebitInitial_corrige;

        /// <summary>
        /// Cet argument correspond au débit final en L/min 
        /// </summary>
        private string _DebitFinal;

        /// <summary>
        /// Extra final flow readings, held next to DebitFinal. This class only stores them and
        /// never combines them.
        /// </summary>
        private string _DebitFinal_1;

        private string _DebitFinal_2;

        private string _DebitFinal_3;

        /// <summary>
        /// Cet argument correspond au débit final en L/min 
        /// </summary>
        private string _DebitFinal_corrige;

        /// <summary>
        /// Cet argument correspond au commentaire associé à ce prelevement par le technicien
        /// </summary>
        private string _CommentairePrlvt;

        /// <summary>
        /// Cet argument correspond au commentaire associé à ce prelevement par le technicien concatené avec des erreurs rencontrés dans l'export 
        /// </summary>
        private string _CommentairePrlvt2;

        /// <summary>
        /// Cet argument correspond au type d'attaque. L'attaque au monochoride (MAC) de chlore commun c'est l'attaque semi-directe
        /// </summary>
        private string _TypeAttaque;

        /// <summary>
        /// Cet argument correspond à la fraction du filtre analysée en Laboratoire
        /// </summary>
        private string _FractionFiltre;

        /// <summary>
        /// Cet argument correspond au nombre de grille analysée
        /// </summary>
        private string _GrilleAnalysee;

        /// <summary>
        /// Cet argument correspond au nombre d'ouverture par grille par distinction 
        /// </summary>
        private string _OuvertureGrille;

        /// <summary>
        /// Cet argument correspond à la surface effective de chaque grille analysé
        /// </summary>
        private string _SurfaceEffective;

        /// <summary>
        /// Cet argument correspond à la surface effective moyenne de chaque grille analysé
        /// </summary>
        private string _SurfaceMoyenne;

        /// <summary>
        /// Cet argument correspond au nombre de fibres comptés après analyse au MO
        /// </summary>
        private string _NbreFibreCompte;

        private string _TypeAmiante;

        /// <summary>
        /// Cet argument correspond à la concentration en fibre /l calculé en fonction de la valeur d'analyse du Laboratoire
        /// </summary>
        private string _Concentration;

        /// <summary>
        /// Cet argument correspond à la concentration en fibre /l calculé en fonction de la valeur d'analyse du Laboratoire pour des valeurs inférieur à 95% d'intervalle de confiance
        /// </summary>
        private string _Concentration95moin;

        /// <summary>
        /// Cet argument correspond à la concentration en fibre /l calculé en fonction de la valeur d'analyse du Laboratoire pour des valeurs superieur à 95% d'intervalle de confiance
        /// </summary>
        private string _Concentration95plus;

        /// <summary>
        /// Cet argument correspond à l'interprétation des résultats du laboratoire
        /// </summary>
        private string _ResultatLabo;

        /// <summary>
        /// Cet argument correspond au bornes de l'intervalle de confiance lors de l'analyse au MO des résultats
        /// </summary>
        private string _ImpressionBornes;

        /// <summary>
        /// Cet argument correspond à la sensibilité calculé par le laboratoire
        /// </summary>
        private string _Sensibilite;

        /// <summary>
        /// Cet argument correspond à la concentration en fibre /l calculé en fonction de la valeur d'analyse du Laboratoire
        /// </summary>
        private string _ConcentrationLabo;

        /// <summary>
        /// Cet argument correspond à la concentration en fibre /l calculé en fonction de la valeur d'analyse du Laboratoire pour des valeurs inférieur à 95% d'intervalle de confiance
        /// </summary>
        private string _ConcentrationLabo95moin;

        /// <summary>
        /// Cet argument correspond à la concentration en fibre /l calculé en fonction de la valeur d'analyse du Laboratoire pour des valeurs superieur à 95% d'intervalle de confiance
        /// </summary>
        private string _ConcentrationLabo95plus;

        /// <summary>
        /// Cet argument correspond à la surface de l'ouverture effective trouvé par le Laboraoitre
        /// </summary>
        private string _SALabo;

        /// <summary>
        /// Cet argument correspond au seuil retenu par le laboratoire
        /// </summary>
        private string _Seuil;

        /// <summary>
        /// Cet argument correspond au  résultat de la concentration de fibre calculé.     
        /// </summary>
        private string _ConcentrationCalcule;

        /// <summary>
        /// Cet argument correspond au commentaire associé à ce prelevement par le technicien de Laboratoire
        /// </summary>
        private string _CommentairePrlvtLabo;

        /// <summary>
        /// Cet argument correspond au conditions sur l'humidité en HR
        /// </summary>
        private string _Humidite;

        /// <summary>
        /// Cet argument correspond au conditions sur la pluviométrie
        /// </summary>
        private string _Pluviometrie;

        /// <summary>
        /// Cet argument correspond à la force du vent
        /// </summary>
        private string _VentForce;

        /// <summary>
        /// Cet argument correspond à la direction du vent
        /// </summary>
        private string _VentDirection;

        /// <summary>
        /// Cet argument correspond au point de rosée
        /// </summary>
        private string _PtRosee;

        /// <summary>
        /// Cet argument correspond à la température
        /// </summary>
        private string _Temperature;

        /// <summary>
        /// Cet argument correspond à la station météo
        /// </summary>
        private string _StationMeteo;

        /// <summary>
        /// Cet argument correspond à la justification du prélèvement si non conforme
        /// </summary>
        private string _Justification;

        /// <summary>
        /// Cet argument correspond à la justification du prélèvement si non conforme
        /// </summary>
        private string _JustificationConformite;

        /// <summary>
        /// Cet argument correspond à la justification du prélèvement si non conforme
        /// </summary>
        private string _JustificationConformite_detail;

        /// <summary>
        /// Cet argument correspond au nombre de personnes affectés pendant le prélèvement
        /// </summary>
        private string _NbrPers;

        /// <summary>
        /// Cet argument correspond à la pression atmosphérique
        /// </summary>
        private string _PressionAtmosph;

        /// <summary>
        /// Type, laboratory report and laboratory fields. NumPV is the one field Trier_Prelevement
        /// rewrites, replacing it with the item's position within its zone.
        /// </summary>
        private string _Type;

        private string _TypeLettre;

        private string _TypeCategorie;

        private string _TypeLibelle;

        private string _NumPV;

        private string _DatePV;

        private string _TechnAnalyse;

        private string _CofracLabo;

        private string _NomLabo;

        /// <summary>
        /// Permet de fabriquer le champs feuilletage_litige
        /// </summary>
        public string id_classement_champs
        {
            get
            {
                return this._id_classement_champs;
            }

            set
            {
                this._id_classement_champs = value;
            }
        }

        /// <summary>
        /// Cette procedure permet de trier les prélèvements dans l'ordre des identifiant
        /// </summary>
        /// <param name="_liste"></param>
        public static void Trier_Prelevement(ref List<C_Z_Amiante_EmpoussStatique_Prelevement> _liste)
        {

            // Zones are numbered from 1. Each pass handles the items whose zone_order equals i1,
            // so an item with a zone_order of 0, below 0 or above the list's count is never
            // renumbered.
            for (int i1 = 1; i1 <= _liste.Count; ++i1)
            {
                // NumPV is a string, so ThenBy orders it as text. For example, "10" sorts before
                // "2". The filter compares both values as decimal text, which has the same effect
                // as comparing the integers.
                List<C_Z_Amiante_EmpoussStatique_Prelevement> liste_id = _liste.OrderBy(a => a.zone_order).ThenBy(b => b.NumPV)
                                                                             .Where(a => a.zone_order.ToString() == i1.ToString()).ToList();

                // ToList never returns null, so only the Count test decides the call. An empty
                // zone skips the call, and the loop below does nothing for it.
                if (liste_id != null && liste_id.Count>0)
                    liste_id = Torlavo.Virtualisation.C_Z_Amiante_AirDomicileBati_ESATES_RecapitulatifProlevement.Trier_Prelevement(liste_id);

                // This gives the zone's items NumPV values of "1", "2", "3" and so on, in the
                // order of liste_id, writing each one directly onto the item, which is the same
                // object as the one held in _liste.
                for (int vi1 = 0; vi1 < liste_id.Count; ++vi1)
                    liste_id[vi1].NumPV = (vi1 + 1).ToString();
            }
        }

        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public C_Z_Amiante_EmpoussStatique_Prelevement()
        {
        }

        /// <summary>
        /// Constructeur par copie d'un prélèvement existant
        /// </summary>
        /// <param name="element"></param>
        public C_Z_Amiante_EmpoussStatique_Prelevement(C_Z_Amiante_EmpoussStatique_Prelevement element)
        {
            // Copies every backing field one by one, including zone_order and NumPV. The copy
            // therefore sorts and renumbers the same way as the source. Strings cannot be changed
            // in place, so later edits to either object do not show in the other. Any field added
            // to the class must also be added to this list, or copies will leave it null.
            this._id_classement_champs = element._id_classement_champs;
            this.zone_order = element.zone_order;
            this._ClefComposantZone = element._ClefComposantZone;
            this._ClefComposantPrvlt = element._ClefComposantPrvlt;
            this._NomPiece = element._NomPiece;
            this._NomPompe = element._NomPompe;
            this._NomTechnicien = element._NomTechnicien;
            this._NomTechnicien_depose = element._NomTechnicien_depose;
            this._Photo = element._Photo;
            this._PhotoApres = element._PhotoApres;
            this._Debitmetre = element._Debitmetre;
            this._Debitmetre_depose = element._Debitmetre_depose;
            this._NumSeriePompe = element._NumSeriePompe;
            this._NumSeriePompeIndice = element._NumSeriePompeIndice;
            this._NumSeriePompeIndiceHD = element._NumSeriePompeIndiceHD;
            this._NumSeriePompeIndiceHF = element._NumSeriePompeIndiceHF;
            this._NumSeriePompeIndiceVD = element._NumSeriePompeIndiceVD;
            this._NumSeriePompeIndiceVF = element._NumSeriePompeIndiceVF;
            this._NumCassette = element._NumCassette;
            this._NumFiltre = element._NumFiltre;
            this._NumBlancChantier = element._NumBlancChantier;
            this._NumBlancFiltre = element._NumBlancFiltre;
            this._DateDebut = element._DateDebut;
            this._DateFin = element._DateFin;
            this._DateDebutH = element._DateDebutH;
            this._DateFinH = element._DateFinH;
            this._DateDebut2 = element._DateDebut2;
            this._DateFin2 = element._DateFin2;
            this._DateDebutH2 = element._DateDebutH2;
            this._DateFinH2 = element._DateFinH2;
            this._DateDebut3 = element._DateDebut3;
            this._DateFin3 = element._DateFin3;
            this._DateDebutH3 = element._DateDebutH3;
            this._DateFinH3 = element._DateFinH3;
            this._TempsExpositionH = element._TempsExpositionH;
            this._TempsExpositionM = element._TempsExpositionM;
            this._PompeVolDebut = element._PompeVolDebut;
            this._PompeVolFin = element._PompeVolFin;
            this._Volume = element._Volume;
            this._VolumeCorrige = element._VolumeCorrige;
            this._ConformitePrvt = element._ConformitePrvt;
            this._Conformite2Prvt = element._Conformite2Prvt;
            this._ConformiteLabo = element._ConformiteLabo;
            this._ConformiteLaboObj = element._ConformiteLaboObj;
            this._ConformiteLaboObj_detail = element._ConformiteLaboObj_detail;
            this._Cofrac = element._Cofrac;
            this._DebitInitial = element._DebitInitial;
            this._DebitInitial_1 = element._DebitInitial_1;
            this._DebitInitial_2 = element._DebitInitial_2;
            this._DebitInitial_3 = element._DebitInitial_3;
            this._DebitInitial_corrige = element._DebitInitial_corrige;
            this._DebitFinal = element._DebitFinal;
            this._DebitFinal_1 = element._DebitFinal_1;
            this._DebitFinal_2 = element._DebitFinal_2;
            this._DebitFinal_3 = element._DebitFinal_3;
            this._DebitFinal_corrige = element._DebitFinal_corrige;
            this._CommentairePrlvt = element._CommentairePrlvt;
            this._CommentairePrlvt2 = element._CommentairePrlvt2;
            this._TypeAttaque = element._TypeAttaque;
            this._FractionFiltre = element._FractionFiltre;
            this._GrilleAnalysee = element._GrilleAnalysee;
            this._OuvertureGrille = element._OuvertureGrille;
            this._SurfaceEffective = element._SurfaceEffective;
            this._SurfaceMoyenne = element._SurfaceMoyenne;
            this._NbreFibreCompte = element._NbreFibreCompte;
            this._TypeAmiante = element._TypeAmiante;
            this._Concentration = element._Concentration;
            this._Concentration95moin = element._Concentration95moin;
            this._Concentration95plus = element._Concentration95plus;
            this._ResultatLabo = element._ResultatLabo;
            this._ImpressionBornes = element._ImpressionBornes;
            this._Sensibilite = element._Sensibilite;
            this._ConcentrationLabo = element._ConcentrationLabo;
            this._ConcentrationLabo95moin = element._ConcentrationLabo95moin;
            this._ConcentrationLabo95plus = element._ConcentrationLabo95plus;
            this._SALabo = element._SALabo;
            this._Seuil = element._Seuil;
            this._ConcentrationCalcule = element._ConcentrationCalcule;
            this._CommentairePrlvtLabo = element._CommentairePrlvtLabo;
            this._Humidite = element._Humidite;
            this._Pluviometrie = element._Pluviometrie;
            this._VentForce = element._VentForce;
            this._VentDirection = element._VentDirection;
            this._PtRosee = element._PtRosee;
            this._Temperature = element._Temperature;
            this._StationMeteo = element._StationMeteo;
            this._Justification = element._Justification;
            this._JustificationConformite = element._JustificationConformite;
            this._JustificationConformite_detail = element._JustificationConformite_detail;
            this._NbrPers = element._NbrPers;
            this._PressionAtmosph = element._PressionAtmosph;
            this._Type = element._Type;
            this._TypeLettre = element._TypeLettre;
            this._TypeCategorie = element._TypeCategorie;
            this._TypeLibelle = element._TypeLibelle;
            this._NumPV = element._NumPV;
            this._DatePV = element._DatePV;
            this._TechnAnalyse = element._TechnAnalyse;
            this._CofracLabo = element._CofracLabo;
            this._NomLabo = element._NomLabo;
        }


        /// <summary>
        /// Cet argument correspond à la clef de la zone d'amiante
        /// </summary>
        public string ClefComposantZone
        {
            get
            {
                return this._ClefComposantZone;
            }
            set
            {
                this._ClefComposantZone = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la clef du prélèvement d'amiante
        /// </summary>
        public string ClefComposantPrvlt
        {
            get
            {
                return this._ClefComposantPrvlt;
            }
            set
            {
                this._ClefComposantPrvlt = value;
            }
        }

        /// <summary>
        /// Cet argument permet de définir le nom de la pièce
        /// </summary>
        public string NomPiece
        {
            get
            {
                return this._NomPiece;
            }
            set
            {
                this._NomPiece = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à l'identification de la pompe qui a fait le prelevement.
        /// </summary>
        public string NomPompe
        {
            get
            {
                return this._NomPompe;
            }
            set
            {
                this._NomPompe = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au nom du technicien qui a posé la pompe
        /// </summary>
        public string NomTechnicien
        {
            get
            {
                return this._NomTechnicien;
            }
            set
            {
                this._NomTechnicien = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au nom du technicien qui a recupere et fin le prelevement efffectué
        /// </summary>
        public string NomTechnicien_depose
        {
            get
            {
                return this._NomTechnicien_depose;
            }
            set
            {
                this._NomTechnicien_depose = value;
            }
        }


        /// <summary>
        /// Cet argument correspond à la photo associée au prélèvement avant
        /// </summary>
        public string Photo
        {
            get
            {
                return this._Photo;
            }
            set
            {
                this._Photo = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la photo associée au prélèvement après
        /// </summary>
        public string PhotoApres
        {
            get
            {
                return this._PhotoApres;
            }
            set
            {
                this._PhotoApres = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au numéro de série de la pompe utilisée
        /// </summary>
        public string NumSeriePompe
        {
            get
            {
                return this._NumSeriePompe;
            }
            set
            {
                this._NumSeriePompe = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au numéro de série de la pompe utilisée
        /// </summary>
        public string NumSeriePompeIndice
        {
            get
            {
                return this._NumSeriePompeIndice;
            }
            set
            {
                this._NumSeriePompeIndice = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au numéro de série de la pompe utilisée
        /// </summary>
        public string NumSeriePompeIndiceHD
        {
            get
            {
                return this._NumSeriePompeIndiceHD;
            }
            set
            {
                this._NumSeriePompeIndiceHD = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au numéro de série de la pompe utilisée
        /// </summary>
        public string NumSeriePompeIndiceHF
        {
            get
            {
                return this._NumSeriePompeIndiceHF;
            }
            set
            {
                this._NumSeriePompeIndiceHF = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au numéro de série de la pompe utilisée
        /// </summary>
        public string NumSeriePompeIndiceVD
        {
            get
            {
                return this._NumSeriePompeIndiceVD;
            }
            set
            {
                this._NumSeriePompeIndiceVD = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au numéro de série de la pompe utilisée
        /// </summary>
        public string NumSeriePompeIndiceVF
        {
            get
            {
                return this._NumSeriePompeIndiceVF;
            }
            set
            {
                this._NumSeriePompeIndiceVF = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au nom du débitmetre utilisé
        /// </summary>
        public string Debitmetre
        {
            get
            {
                return this._Debitmetre;
            }
            set
            {
                this._Debitmetre = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au nom du débitmetre utilisé apres pose
        /// </summary>
        public string Debitmetre_depose
        {
            get
            {
                return this._Debitmetre_depose;
            }
            set
            {
                this._Debitmetre_depose = value;
            }
        }


        /// <summary>
        /// Cet argument correspond au numéro de la cassette utilisée
        /// </summary>
        public string NumCassette
        {
            get
            {
                return this._NumCassette;
            }
            set
            {
                this._NumCassette = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au numéro du filtre utilisé
        /// </summary>
        public string NumFiltre
        {
            get
            {
                return this._NumFiltre;
            }
            set
            {
                this._NumFiltre = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au numéro du prélèvement blanc de chantier
        /// </summary>
        public string NumBlancChantier
        {
            get
            {
                return this._NumBlancChantier;
            }
            set
            {
                this._NumBlancChantier = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au numéro du prélèvement blanc de filtre
        /// </summary>
        public string NumBlancFiltre
        {
            get
            {
                return this._NumBlancFiltre;
            }
            set
            {
                this._NumBlancFiltre = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la date de début de prélèvement
        /// </summary>
        public string DateDebut
        {
            get
            {
                return this._DateDebut;
            }
            set
            {
                this._DateDebut = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la date de fin de prélèvement
        /// </summary>
        public string DateFin
        {
            get
            {
                return this._DateFin;
            }
            set
            {
                this._DateFin = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à l'heure du début de prélèvement
        /// </summary>
        public string DateDebutH
        {
            get
            {
                return this._DateDebutH;
            }
            set
            {
                this._DateDebutH = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à l'heure de fin de prélèvement
        /// </summary>
        public string DateFinH
        {
            get
            {
                return this._DateFinH;
            }
            set
            {
                this._DateFinH = value;
            }
        }



        /// <summary>
        /// Cet argument correspond à la date de début de prélèvement
        /// </summary>
        public string DateDebut2
        {
            get
            {
                return this._DateDebut2;
            }
            set
            {
                this._DateDebut2 = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la date de fin de prélèvement
        /// </summary>
        public string DateFin2
        {
            get
            {
                return this._DateFin2;
            }
            set
            {
                this._DateFin2 = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à l'heure du début de prélèvement
        /// </summary>
        public string DateDebutH2
        {
            get
            {
                return this._DateDebutH2;
            }
            set
            {
                this._DateDebutH2 = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à l'heure de fin de prélèvement
        /// </summary>
        public string DateFinH2
        {
            get
            {
                return this._DateFinH2;
            }
            set
            {
                this._DateFinH2 = value;
            }
        }




        /// <summary>
        /// Cet argument correspond à la date de début de prélèvement
        /// </summary>
        public string DateDebut3
        {
            get
            {
                return this._DateDebut3;
            }
            set
            {
                this._DateDebut3 = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la date de fin de prélèvement
        /// </summary>
        public string DateFin3
        {
            get
            {
                return this._DateFin3;
            }
            set
            {
                this._DateFin3 = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à l'heure du début de prélèvement
        /// </summary>
        public string DateDebutH3
        {
            get
            {
                return this._DateDebutH3;
            }
            set
            {
                this._DateDebutH3 = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à l'heure de fin de prélèvement
        /// </summary>
        public string DateFinH3
        {
            get
            {
                return this._DateFinH3;
            }
            set
            {
                this._DateFinH3 = value;
            }
        }



        /// <summary>
        /// Cet argument correspond au temps d'exposition en Heure(s)
        /// </summary>
        public string TempsExpositionH
        {
            get
            {
                return this._TempsExpositionH;
            }

            set
            {
                this._TempsExpositionH = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au temps d'exposition en Minute
        /// </summary>
        public string TempsExpositionM
        {
            get
            {
                return this._TempsExpositionM;
            }

            set
            {
                this._TempsExpositionM = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au volume du  prelevement debut en dm/3
        /// </summary>
        public string PompeVolDebut
        {
            get
            {
                return this._PompeVolDebut;
            }
            set
            {
                this._PompeVolDebut = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au volume du prelevement fin en dm/3
        /// </summary>
        public string PompeVolFin
        {
            get
            {
                return this._PompeVolFin;
            }
            set
            {
                this._PompeVolFin = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au volume non corrigé en dm/3 c'est a dire (pompeVolFin - pompeVolDebut)
        /// </summary>
        public string Volume
        {
            get
            {
                return this._Volume;
            }

            set
            {
                this._Volume = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au volume corrigé en fonction du débit initial et du débit final en dm/3
        /// </summary>
        public string VolumeCorrige
        {
            get
            {
                return this._VolumeCorrige;
            }

            set
            {
                this._VolumeCorrige = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la conformité du prélèvement sur le terrain. 
        /// Exemple (conformité sur le temps d'exposition et autres)
        /// </summary>
        public string ConformitePrvt
        {
            get
            {
                return this._ConformitePrvt;
            }

            set
            {
                this._ConformitePrvt = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la conformité du prélèvement au niveau labo. (conformité sur la pertinence de la surface chargée et autres)
        /// </summary>
        public string ConformiteLabo
        {
            get
            {
                return this._ConformiteLabo;
            }

            set
            {
                this._ConformiteLabo = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la conformité du prélèvement au niveau labo. (conformité sur la pertinence de la surface chargée et autres)
        /// </summary>
        public string ConformiteLaboObj
        {
            get
            {
                return this._ConformiteLaboObj;
            }

            set
            {
                this._ConformiteLaboObj = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la conformité du prélèvement au niveau labo. (conformité sur la pertinence de la surface chargée et autres)
        /// </summary>
        public string ConformiteLaboObj_detail
        {
            get
            {
                return this._ConformiteLaboObj_detail;
            }

            set
            {
                this._ConformiteLaboObj_detail = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à l'agrement COFRAC au niveau labo. 
        /// </summary>
        public string Cofrac
        {
            get
            {
                return this._Cofrac;
            }

            set
            {
                this._Cofrac = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la conformité du prélèvement sur le terrain
        /// Concgtenation des conformites
        /// </summary>
        public string Conformite2Prvt
        {
            get
            {
                return this._Conformite2Prvt;
            }

            set
            {
                this._Conformite2Prvt = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au débit initial en L/min 
        /// </summary>
        public string DebitInitial
        {
            get
            {
                return this._DebitInitial;
            }

            set
            {
                this._DebitInitial = value;
            }
        }

        public string DebitInitial_1
        {
            get
            {
                return this._DebitInitial_1;
            }

            set
            {
                this._DebitInitial_1 = value;
            }
        }

        public string DebitInitial_2
        {
            get
            {
                return this._DebitInitial_2;
            }

            set
            {
                this._DebitInitial_2 = value;
            }
        }

        public string DebitInitial_3
        {
            get
            {
                return this._DebitInitial_3;
            }

            set
            {
                this._DebitInitial_3 = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au débit initial en L/min 
        /// </summary>
        public string DebitInitial_corrige
        {
            get
            {
                return this._DebitInitial_corrige;
            }

            set
            {
                this._DebitInitial_corrige = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au débit final en L/min 
        /// </summary>
        public string DebitFinal
        {
            get
            {
                return this._DebitFinal;
            }

            set
            {
                this._DebitFinal = value;
            }
        }

        public string DebitFinal_1
        {
            get
            {
                return this._DebitFinal_1;
            }

            set
            {
                this._DebitFinal_1 = value;
            }
        }

        public string DebitFinal_2
        {
            get
            {
                return this._DebitFinal_2;
            }

            set
            {
                this._DebitFinal_2 = value;
            }
        }

        public string DebitFinal_3
        {
            get
            {
                return this._DebitFinal_3;
            }

            set
            {
                this._DebitFinal_3 = value;
            }
        }


        /// <summary>
        /// Cet argument correspond au débit final en L/min 
        /// </summary>
        public string DebitFinal_corrige
        {
            get
            {
                return this._DebitFinal_corrige;
            }

            set
            {
                this._DebitFinal_corrige = value;
            }
        }


        /// <summary>
        /// Cet argument correspond au commentaire associé à ce prelevement par le technicien
        /// </summary>
        public string CommentairePrlvt
        {
            get
            {
                return this._CommentairePrlvt;
            }

            set
            {
                this._CommentairePrlvt = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au commentaire associé à ce prelevement par le technicien concatené avec des erreurs rencontrés dans l'export 
        /// </summary>
        public string CommentairePrlvt2
        {
            get
            {
                return this._CommentairePrlvt2;
            }

            set
            {
                this._CommentairePrlvt2 = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au type d'attaque. L'attaque au monochoride (MAC) de chlore commun c'est l'attaque semi-directe
        /// </summary>
        public string TypeAttaque
        {
            get
            {
                return this._TypeAttaque;
            }

            set
            {
                this._TypeAttaque = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la fraction du filtre analysée en Laboratoire
        /// </summary>
        public string FractionFiltre
        {
            get
            {
                return this._FractionFiltre;
            }

            set
            {
                this._FractionFiltre = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au nombre d'ouverture par grille par distinction 
        /// </summary>
        public string OuvertureGrille
        {
            get
            {
                return this._OuvertureGrille;
            }

            set
            {
                this._OuvertureGrille = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au nombre de grille analysée
        /// </summary>
        public string GrilleAnalysee
        {
            get
            {
                return this._GrilleAnalysee;
            }

            set
            {
                this._GrilleAnalysee = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la surface effective de chaque grille analysé
        /// </summary>
        public string SurfaceEffective
        {
            get
            {
                return this._SurfaceEffective;
            }

            set
            {
                this._SurfaceEffective = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la surface effective moyenne de chaque grille analysé
        /// </summary>
        public string SurfaceMoyenne
        {
            get
            {
                return this._SurfaceMoyenne;
            }

            set
            {
                this._SurfaceMoyenne = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au nombre de fibres comptés après analyse au MO
        /// </summary>
        public string NbreFibreCompte
        {
            get
            {
                return this._NbreFibreCompte;
            }

            set
            {
                this._NbreFibreCompte = value;
            }
        }

        public string TypeAmiante
        {
            get
            {
                return this._TypeAmiante;
            }

            set
            {
                this._TypeAmiante = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la concentration en fibre /l calculé en fonction de la valeur d'analyse du Laboratoire
        /// </summary>
        public string Concentration
        {
            get
            {
                return this._Concentration;
            }

            set
            {
                this._Concentration = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la concentration en fibre /l calculé en fonction de la valeur d'analyse du Laboratoire pour des valeurs inférieur à 95% d'intervalle de confiance
        /// </summary>
        public string Concentration95moin
        {
            get
            {
                return this._Concentration95moin;
            }

            set
            {
                this._Concentration95moin = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la concentration en fibre /l calculé en fonction de la valeur d'analyse du Laboratoire pour des valeurs superieur à 95% d'intervalle de confiance
        /// </summary>
        public string Concentration95plus
        {
            get
            {
                return this._Concentration95plus;
            }

            set
            {
                this._Concentration95plus = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à l'interprétation des résultats du laboratoire
        /// </summary>
        public string ResultatLabo
        {
            get
            {
                return this._ResultatLabo;
            }

            set
            {
                this._ResultatLabo = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au bornes de l'intervalle de confiance lors de l'analyse au MO des résultats
        /// </summary>
        public string ImpressionBornes
        {
            get
            {
                return this._ImpressionBornes;
            }

            set
            {
                this._ImpressionBornes = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la sensibilité calculé par le laboratoire
        /// </summary>
        public string Sensibilite
        {
            get
            {
                return this._Sensibilite;
            }

            set
            {
                this._Sensibilite = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la concentration en fibre /l calculé en fonction de la valeur d'analyse du Laboratoire
        /// </summary>
        public string ConcentrationLabo
        {
            get
            {
                return this._ConcentrationLabo;
            }

            set
            {
                this._ConcentrationLabo = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la concentration en fibre /l calculé en fonction de la valeur d'analyse du Laboratoire pour des valeurs inférieur à 95% d'intervalle de confiance
        /// </summary>
        public string ConcentrationLabo95moin
        {
            get
            {
                return this._ConcentrationLabo95moin;
            }

            set
            {
                this._ConcentrationLabo95moin = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la concentration en fibre /l calculé en fonction de la valeur d'analyse du Laboratoire pour des valeurs superieur à 95% d'intervalle de confiance
        /// </summary>
        public string ConcentrationLabo95plus
        {
            get
            {
                return this._ConcentrationLabo95plus;
            }

            set
            {
                this._ConcentrationLabo95plus = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la surface de l'ouverture effective trouvé par le Laboraoitre
        /// </summary>
        public string SALabo
        {
            get
            {
                return this._SALabo;
            }

            set
            {
                this._SALabo = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au seuil retenu par le laboratoire
        /// </summary>
        public string Seuil
        {
            get
            {
                return this._Seuil;
            }

            set
            {
                this._Seuil = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au  résultat de la concentration de fibre calculé.     
        /// </summary>
        public string ConcentrationCalcule
        {
            get
            {
                return this._ConcentrationCalcule;
            }

            set
            {
                this._ConcentrationCalcule = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au commentaire associé à ce prelevement par le technicien de Laboratoire
        /// </summary>
        public string CommentairePrlvtLabo
        {
            get
            {
                return this._CommentairePrlvtLabo;
            }

            set
            {
                this._CommentairePrlvtLabo = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la direction du vent
        /// </summary>
        public string VentDirection
        {
            get
            {
                return this._VentDirection;
            }

            set
            {
                this._VentDirection = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la force du vent
        /// </summary>
        public string VentForce
        {
            get
            {
                return this._VentForce;
            }

            set
            {
                this._VentForce = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au conditions sur l'humidité en HR
        /// </summary>
        public string Humidite
        {
            get
            {
                return this._Humidite;
            }

            set
            {
                this._Humidite = value;
            }
        }


        /// <summary>
        /// Cet argument correspond au conditions sur la pluviométrie
        /// </summary>
        public string Pluviometrie
        {
            get
            {
                return this._Pluviometrie;
            }

            set
            {
                this._Pluviometrie = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au point de rosée
        /// </summary>
        public string PtRosee
        {
            get
            {
                return this._PtRosee;
            }

            set
            {
                this._PtRosee = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la température
        /// </summary>
        public string Temperature
        {
            get
            {
                return this._Temperature;
            }

            set
            {
                this._Temperature = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la station météo
        /// </summary>
        public string StationMeteo
        {
            get
            {
                return this._StationMeteo;
            }

            set
            {
                this._StationMeteo = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la justification du prélèvement si non conforme
        /// </summary>
        public string Justification
        {
            get
            {
                return this._Justification;
            }

            set
            {
                this._Justification = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la justification du prélèvement si non conforme
        /// </summary>
        public string JustificationConformite
        {
            get
            {
                return this._JustificationConformite;
            }

            set
            {
                this._JustificationConformite = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la justification du prélèvement si non conforme
        /// </summary>
        public string JustificationConformite_detail
        {
            get
            {
                return this._JustificationConformite_detail;
            }

            set
            {
                this._JustificationConformite_detail = value;
            }
        }

        /// <summary>
        /// Cet argument correspond au nombre de personnes affectés pendant le prélèvement
        /// </summary>
        public string NbrPers
        {
            get
            {
                return this._NbrPers;
            }

            set
            {
                this._NbrPers = value;
            }
        }

        /// <summary>
        /// Cet argument correspond à la pression atmosphérique
        /// </summary>
        public string PressionAtmosph
        {
            get
            {
                return this._PressionAtmosph;
            }

            set
            {
                this._PressionAtmosph = value;
            }
        }

        public string Type
        {
            get
            {
                return this._Type;
            }


            set
            {
                this._Type = value;
            }

        }

        public string TypeLettre
        {
            get
            {
                return this._TypeLettre;
            }


            set
            {
                this._TypeLettre = value;
            }
        }

        public string TypeCategorie
        {
            get
            {
                return this._TypeCategorie;
            }


            set
            {
                this._TypeCategorie = value;
            }
        }

        public string TypeLibelle
        {
            get
            {
                return this._TypeLibelle;
            }


            set
            {
                this._TypeLibelle = value;
            }
        }

        /// <summary>
        /// Trier_Prelevement overwrites this value with the item's position within its zone,
        /// starting at "1". Until then it can hold any text, and null is allowed.
        /// </summary>
        public string NumPV
        {
            get
            {
                return this._NumPV;
            }


            set
            {
                this._NumPV = value;
            }
        }

        public string DatePV
        {
            get
            {
                return this._DatePV;
            }


            set
            {
                this._DatePV = value;
            }
        }

        public string TechnAnalyse
        {
            get
            {
                return this._TechnAnalyse;
            }


            set
            {
                this._TechnAnalyse = value;
            }
        }

        public string CofracLabo
        {
            get
            {
                return this._CofracLabo;
            }


            set
            {
                this._CofracLabo = value;
            }
        }

        public string NomLabo
        {
            get
            {
                return this._NomLabo;
            }


            set
            {
                this._NomLabo = value;
            }
        }
    }
}
